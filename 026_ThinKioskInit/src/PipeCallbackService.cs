using System;
using Newtonsoft.Json;
using Shared.Comms;
using System.Threading;
using PrileRex.Management.Interface;
using PrileRex.Core.Logging;
using ThinKiosk.Common;
using ThinKiosk.Init.UI;
using static ThinKiosk.Init.UI.Dialogs.frmSplashScreen;
using ThinKiosk.Init.UI.Dialogs;

namespace ThinKiosk.Init
{
    internal class PipeCallbackService
    {
        public static string PipeCallback(string incoming)
        {
            var ShutdownFlag = false;
            var response = new IPCData
            {
                Command = IPCCommand.NONE,
                Success = true,
            };
            try
            {
                var data = JsonConvert.DeserializeObject<IPCData>(incoming);
                response.Command = data.Command;

                Logger.CLogger.Log( $"SVC Pipe Message {response.Command}", "PipeCallback");
                switch (data.Command)
                {
                    case IPCCommand.ADMINACTION:
                        {
                            Logger.CLogger.Log($"Admin Action type : {(AdminAction)data.i1}", "PipeCallback");
                            AdminAction recvAction = (AdminAction)data.i1;
                            switch (recvAction)
                            {
                                case AdminAction.LOGOFF:
                                case AdminAction.RESTART:
                                case AdminAction.SHUTDOWN:
                                case AdminAction.LOCK:
                                case AdminAction.DISCONNECT:
                                    if (recvAction == AdminAction.LOGOFF && data.b1)
                                    {
                                        Logger.CLogger.Log("Forced Logoff action received...performing it", "PipeCallback");
                                        response.b1 = true;
                                    }
                                    else if (!AppInit.DeviceSettings.ThinKiosk.PerformClientCommandsSilently)
                                    {
                                        if (AppInit.StartupCompleted)
                                        {
                                            AppInit.AdminAction.ActionType = (AdminAction)data.i1;
                                            Logger.CLogger.Log("Signalled admin action", "PipeCallback");
                                            AppInit.AdminAction.Signal();
                                            Logger.CLogger.Log($"Admin action completed : {AppInit.AdminAction.Result}", "PipeCallback");
                                            response.b1 = AppInit.AdminAction.Result;
                                        }
                                        else
                                        {
                                            Logger.CLogger.Log("Admin action received but we were not ready to handle it...return allow", "PipeCallback");
                                            response.b1 = true;
                                        }
                                    }
                                    else
                                    {
                                        Logger.CLogger.Log("Client commands performed silently...returning allow", "PipeCallback");
                                        response.b1 = true;
                                    }
                                    if (response.b1)
                                    {
                                        if (recvAction == AdminAction.LOGOFF)
                                        {
#if !DEBUG
                                            PowerActions.Logoff(true);
#endif
                                        }
                                        else if (recvAction == AdminAction.SHUTDOWN)
                                        {
                                            PowerActions.Shutdown(true);
                                        }
                                        else if (recvAction == AdminAction.RESTART)
                                        {
                                            PowerActions.Restart(true);
                                        }
                                    }
                                    break;
                                case AdminAction.POLICY:
                                case AdminAction.GPUPDATE:
                                    PrileRex.Core.Utils.Explorer.BroadcastPolicyChange();
                                    break;
                                default:
                                    Logger.CLogger.Log($"SVC Pipe Message AdminAction NOT supported {(AdminAction)data.i1}", LoggingSeverity.Error, "PipeCallback");
                                    response.Success = false;
                                    break;
                            }
                            break;
                        }


                    case IPCCommand.RESETPROFILE:
                        {
                            if (AppInit.WaitForMultipleProfileLoaded)
                            {
                                AppInit.MultipleProfileLoaded.Set();
                                AppInit.WaitForMultipleProfileLoaded = false;
                            }
                            else if (AppInit.IgnoreProfileLoadEvents)
                            {
                                Logger.CLogger.Log("Ignoring profile load events", "PipeCallback");
                            }
                            else if (AppInit.SRWSessionActive)   
                            {
                                Logger.CLogger.Log("SRW enabled, so logging out", "PipeCallback");
                                PowerActions.Logoff(true);
                            }
                            else
                            {
                                Logger.CLogger.Log("Sending policy change...", "PipeCallback");
                                PrileRex.Core.Utils.Explorer.BroadcastPolicyChange();
                                Logger.CLogger.Log("Asked the service to restart us...", "PipeCallback");
                                AppInit.ServiceComms.ClientSend2(IPCCommand.RESTARTAPP, 0);
                            }
                            break;
                        }
                    case IPCCommand.REQUESTRESCON:
                        {
                            if (!AppInit.DeviceSettings.ThinKiosk.DontRequireRemoteControlPermission)
                            {
                                AppInit.AdminAction.ActionType = AdminAction.REMOTECONTROL;
                                AppInit.AdminAction.EventComplete.Reset();
                                AppInit.AdminAction.EventStart.Set();
                                Logger.CLogger.Log("Signalled remote control action", "PipeCallback");
                                AppInit.AdminAction.EventComplete.WaitOne();
                                Logger.CLogger.Log($"Remote control action completed : {AppInit.AdminAction.Result}", "PipeCallback");
                                response.b1 = AppInit.AdminAction.Result;
                                if (response.b1 && AppInit.AdminAction.TimedOut && !AppInit.DeviceSettings.ThinKiosk.RemoteControlWithoutPermissionOnTimeout)
                                {
                                    Logger.CLogger.Log("Remote Control action timed out and control on time out not enabled...", "PipeCallback");
                                        response.b1 = false;
                                }

                            }
                            else
                            {
                                Logger.CLogger.Log("Remote Control permission not required...allowing...", "PipeCallback");
                                response.b1 = true;
                            }
                            if (response.b1)
                            {
                                var frmRC = new frmRemoteControl();
                                response.b1 = frmRC.GenerateTicket(out var ticket);
                                if (response.b1)
                                {
                                    response.s1 = ticket;
                                    var frmThread = new System.Threading.Thread(new ThreadStart(() => {
                                        System.Windows.Forms.Application.Run(frmRC);
                                    }));
                                    frmThread.SetApartmentState(ApartmentState.MTA);
                                    frmThread.Start();
                                }
                                else
                                {
                                    response.b2 = true;
                                    response.s1 = ticket;
                                }
                            }
                            break;
                        }
                    case IPCCommand.ON_SEP_STARTUP_CHECK_COMPLETE:
                        {
                            SEPUserHandler.NotifyStartupCheckComplete(data.s1);
                            break;
                        }
                    case IPCCommand.UPDATE_SEP_NOTIFY_ACTIONS:
                        {
                            SEPUserHandler.UpdateMonitorNotificationActions(data.s1);
                            break;
                        }
                    case IPCCommand.SEND_KEYSEQ:
                        {
                            if (data.b2)
                            {
                                MFKeys.SendShellKeySequence((uint)data.i1, data.i2, out var rc);
                                response.b1 = rc;
                            } 
                            else
                            {
                                response.i1 = MFKeys.ProcessKeys(data.b1);
                            }
                            break;
                        }
                    case IPCCommand.INITREPEATSCAN:
                        {
                            APUserHandler.NotifyInitRepeatScan(data.s1);
                            break;
                        }
                    case IPCCommand.SCANSTARTING:
                        {
                            APUserHandler.NotifyServiceScanStarting();
                            break;
                        }
                    case IPCCommand.SERVICESCANUPDATE:
                        {
                            APUserHandler.NotifyServiceScanUpdate(data.s1, (Configuration.AccessPolicies.APState)data.i1, data.s2);
                            break;
                        }
                    case IPCCommand.SERVICESCANCOMPLETE:
                        {
                            APUserHandler.NotifyServiceScanComplete((Configuration.Profile.ContinueAction)data.i1);
                            break;
                        }
                    case IPCCommand.HIDESPLASH:
                        {
                            if (DevExpress.XtraSplashScreen.SplashScreenManager.Default != null)
                            {
                                 DevExpress.XtraSplashScreen.SplashScreenManager.CloseDefaultSplashScreen();
                            }
                            break;
                        }
                    case IPCCommand.PERFORM_UICLOSE_ACTIONS:
                        {
							AppInit.PerformActionsOnUIClosePowerAction = null;
                            AppInit.CheckPackagesOnUIClose = data.b1;
                            AppInit.CheckProfileOnUIClose = data.b2;
                            if (data.b3)
                            {
                                AppInit.PerformActionsOnUIClosePowerAction = (Configuration.Profile.PowerAction)data.i1;
                            }

                            AppInit.PerformActionsOnUICloseEvent.Set();
                            break;
                        }
                    case IPCCommand.POSTLOGONRUNNING:
                        {
                            if(!Globals.TKProfile.ComputerSettings.Restrictions.DontRestrictPrintScreen)
                                PrintScreenBlock.EnablePrintScreenBlock();
                            MFKeys.EnableMagicFilter();
                            PrileRex.Core.Utils.Explorer.BroadcastPolicyChange();
                            break;
                        }
                    case IPCCommand.POSTLOGONCLOSING:
                        {
                            MFKeys.CloseMagicFilter();
                            PrintScreenBlock.DisablePrintScreenBlock();
                            PrileRex.Core.Utils.Explorer.BroadcastPolicyChange();
                            break;
                        }
                    case IPCCommand.THINKIOSKUI_LAUNCHING:
                        {
                            AppInit.ThinKioskUIProcessEnded.Set();
                            if (data.b2)
                            {
                                PrileRex.Core.Utils.Explorer.BroadcastPolicyChange();
                            }
                            if (data.b1)
                            {
                                frmReLaunchWait.ShowMe();
                            }
                            break;
                        }
                    case IPCCommand.THINKIOSKUI_LAUNCHED:
                        {
                            frmReLaunchWait.CloseMe();
                            AppInit.ThinKioskUIRunning = true;
                            AppInit.ThinKioskUIProcessEnded.Reset();
                            break;
                        }
                    case IPCCommand.START_EXPLORER:
                        {
                            Explorer.StartWindowsExplorer();
                            break;
                        }
                    case IPCCommand.SVC_SHUTDOWN:
                        {
                            ShutdownFlag = true;
                            break;
                        }
                    case IPCCommand.SHOW_CURRENT_DESKTOP:
                        {
                            AppInit._currentDesktop.Select();
                            break;
                        }
                    case IPCCommand.SHOW_SECURE_DESKTOP:
                        {
                            AppInit.ShowSecureDesktop(data.b1);
                            break;
                        }
                    case IPCCommand.SHOW_TOAST:
                        {
                            Logger.CLogger.Log("ShowToast requested from DAS", LoggingSeverity.Interesting, "PipeCallback");
                            ThinKiosk.Common.UI.UserMessages.ShowToast(data.s1, data.s2, data.s3, data.s4, data.s5, data.s6);
                            break;
                        }
                    case IPCCommand.DOPOWERACTION:
                        {
                            ThinKiosk.Configuration.Profile.PowerAction powerAction = (ThinKiosk.Configuration.Profile.PowerAction)data.i1;

                            switch (powerAction)
                            {
#if !DEBUG
                                case ThinKiosk.Configuration.Profile.PowerAction.Logoff:
                                    ThinKiosk.Common.PowerActions.Logoff(true);
                                    break;
#endif
                                case ThinKiosk.Configuration.Profile.PowerAction.Lock:
                                    ThinKiosk.Common.PowerActions.Lock();
                                    break;
                            }
                            break;
                        }
                    default:
                        {
                            Logger.CLogger.Log($"SVC Pipe Message NOT supported {response.Command}", LoggingSeverity.Error, "PipeCallback");
                            response.Success = false;
                            break;
                        }
                }
            }
            catch(Exception ex)
            {
                Logger.CLogger.LogException($"Exception in Service Pipe Callback", ex, LoggingSeverity.Error, "PipeCallback");
                response.Success = false;
            }

            if (ShutdownFlag)
                AppInit.InitShutdownEvent.Set();
            return JsonConvert.SerializeObject(response);
        }
    }
}
