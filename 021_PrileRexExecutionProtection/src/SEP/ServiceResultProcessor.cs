/*
 * Carries out the actions chosen by SEP validation for a list of services, one result at a time,
 * through one service control manager handle shared for the whole run. Each result may stop the
 * service, terminate its process when a forced stop fails, and start it again. Outcomes go to the
 * logging callback, and notify actions, or notify-combined actions whose step failed, are
 * collected into a map from display name to action text. Progress is reported as a percentage
 * after each result, from 0 to 100.
 */
using PrileRex.ExecutionProtection.SEP.Configuration;
using PrileRex.ExecutionProtection.Internal;
using System.Collections.Generic;
using System.ServiceProcess;
using System;
using System.Threading;

namespace PrileRex.ExecutionProtection.SEP
{
    /// <summary>
    /// SEP service validation result processor class
    /// </summary>
    internal static class ServiceResultProcessor
    {
        #region Internal Types

        /// <summary>
        /// Per-run state: the notifications map, the SCM handle opened with full access when the
        /// context is created, and the progress counters. The handle is disposed as soon as the
        /// last item completes.
        /// </summary>
        private class ActionProcessingContext
        {
            public ActionProcessingContext(int total, Action<int> updateAction, Action<SEPLoggingAction, ServiceValidationResult> loggingAction)
            {
                TotalItems = total;
                UpdateEvent = updateAction;
                LoggingAction = loggingAction;
            }

            #region Context Vars

            public Dictionary<string, string> Notifications { get; } = new Dictionary<string, string>();

            public ServicesManager ServiceManager { get; private set; } = ServicesManager.Open(ServicesManager.SCMOpenMode.AllAccess);

            #endregion
            #region Properties

            public int TotalItems { get; private set; }

            public int CompletedCount { get; private set; }

            public Action<int> UpdateEvent { get; private set; }

            public Action<SEPLoggingAction, ServiceValidationResult> LoggingAction { get; private set; }

            #endregion
            #region Calculated Properties

            /// <summary>
            /// The fraction done is scaled to 0–100 and truncated: 1 of 3 gives 33, and 3 of 4
            /// gives 75.
            /// </summary>
            public int CompletedPercent { get { return (int)Math.Min(Math.Max((((float)CompletedCount / (float)TotalItems) * 100f), 0f), 100f); } }

            #endregion
            #region Methods


            /// <summary>
            /// Counts one finished item and reports progress. The guard stops the count at
            /// TotalItems, so extra calls change nothing. Reaching the total releases the SCM
            /// handle and sets it to null.
            /// </summary>
            public void NotifyItemComplete()
            {
                if ((TotalItems > 0) && (CompletedCount < TotalItems))
                {
                    CompletedCount++;

                    UpdateEvent?.Invoke(CompletedPercent);

                    // If processing is complete - close the scm handle
                    if ((CompletedCount >= TotalItems) && (ServiceManager != null))
                    {
                        ServiceManager.Dispose();
                        ServiceManager = null;
                    }
                }
            }

            #endregion
        }

        #endregion
        #region Internal Static Methods

        /// <summary>
        /// Reports 0, processes the results in order, and reports 100 at the end, even for an empty
        /// list. Cancellation is checked only after an item, so the current item always finishes
        /// its stop and start steps. Returns the notifications collected.
        /// </summary>
        internal static Dictionary<string, string> ProcessActions(List<ServiceValidationResult> results, Action<int> updateAction, Action<SEPLoggingAction, ServiceValidationResult> loggingAction, CancellationToken cancellationToken)
        {
            ActionProcessingContext context = new ActionProcessingContext(results.Count, updateAction, loggingAction);

            // Notify the progress bar
            updateAction?.Invoke(0);

            // If we have results to process - process them now
            if (results.Count > 0)
            {
                // Go through each result - stopping if there is a cancel event
                foreach (ServiceValidationResult result in results)
                {
                    // Process the result action
                    ProcessResultAction(result, context);

                    // Break is cancellation is requested
                    if (cancellationToken.IsCancellationRequested)
                        break;
                }
            }

            // dispose of the scm handle just in case it was prematurely terminated due to a change event or cancellation being issued
            context.ServiceManager?.Dispose();

            // Notify the progress bar that processing has completed
            updateAction?.Invoke(100);

            return context.Notifications;
        }

        /// <summary>
        /// Turns one result's action into SCM calls in a fixed order: stop, terminate after a
        /// failed forced stop, start, then logging or notification. Ignore skips all of these but
        /// still counts toward progress.
        /// </summary>
        private static void ProcessResultAction(ServiceValidationResult result, ActionProcessingContext context)
        {
            if (result.Action != SEPRuleAction.Ignore)
            {
                // helper variables
                bool alreadyStopped = ((result.State == ServiceControllerStatus.Stopped) || (result.State == ServiceControllerStatus.StopPending));
                // A pending state counts as already there: StopPending skips the stop step and
                // StartPending skips the start step, with no error.
                bool alreadyStarted = ((result.State == ServiceControllerStatus.Running) || (result.State == ServiceControllerStatus.StartPending));
                // Only the Force variants may kill the service's process when the normal stop
                // fails.
                bool allowStop = ((result.Action == SEPRuleAction.ForceRestart) || (result.Action == SEPRuleAction.ForceStop) || (result.Action == SEPRuleAction.ForceRestartNotify) || (result.Action == SEPRuleAction.ForceStopNotify));
                // This flag decides whether the stop step runs. It is set for Stop, Restart and
                // every Force action, with or without notify.
                bool allowRestart = ((allowStop) || (result.Action == SEPRuleAction.Stop) || (result.Action == SEPRuleAction.StopNotify) || (result.Action == SEPRuleAction.Restart) || (result.Action == SEPRuleAction.RestartNotify));
                // The start step runs for Start and every Restart variant, with or without notify.
                bool allowStart = ((result.Action == SEPRuleAction.Restart) || (result.Action == SEPRuleAction.RestartNotify) || (result.Action == SEPRuleAction.ForceRestart) || (result.Action == SEPRuleAction.ForceRestartNotify) || (result.Action == SEPRuleAction.Start) || (result.Action == SEPRuleAction.StartNotify));
                // Notify-only actions: no SCM call is made, and the user is always notified.
                bool doNotify = ((result.Action == SEPRuleAction.NotifyRestart) || (result.Action == SEPRuleAction.NotifyStart) || (result.Action == SEPRuleAction.NotifyStop));
                // These three select the notification text. The with-notify forms (StopNotify,
                // ForceStopNotify, StartNotify, RestartNotify, ForceRestartNotify) set them too,
                // but they lead to a notification only when a step fails.
                bool doNotifyStop = ((result.Action == SEPRuleAction.NotifyStop) || (result.Action == SEPRuleAction.StopNotify) || (result.Action == SEPRuleAction.ForceStopNotify));
                bool doNotifyStart = ((result.Action == SEPRuleAction.NotifyStart) || (result.Action == SEPRuleAction.StartNotify));
                bool doNotifyRestart = ((result.Action == SEPRuleAction.NotifyRestart) || (result.Action == SEPRuleAction.RestartNotify) || (result.Action == SEPRuleAction.ForceRestartNotify));

                // processing flags
                bool doNotification = (doNotifyStop || doNotifyStart || doNotifyRestart);
                bool actionError = false;

                // check if we need to stop the service
                if (allowRestart)
                {
                    SEPGlobals.Log.Write("SEP - Stopping service \"" + result.ServiceName + "\"", nameof(ProcessResultAction));

                    if (alreadyStopped)
                    {
                        SEPGlobals.Log.Write("SEP - Service already stopped or stopping", nameof(ProcessResultAction));
                    }
                    else
                    {
                        // try and stop the service
                        if (context.ServiceManager.StopService(result.ServiceName))
                        {
                            SEPGlobals.Log.Write("SEP - Service stopped", nameof(ProcessResultAction));
                        }
                        else
                        {
                            // the service could not be stopped
                            actionError = true;

                            SEPGlobals.Log.Write("SEP - Stop service failed", nameof(ProcessResultAction));
                        }
                    }
                }

                // check if we need to terminate the service's process
                if (allowStop && actionError)
                {
                    // Terminate the process
                    SEPGlobals.Log.Write(string.Format("SEP - Terminating service \"{0}\", process id {1}", result.ServiceName, result.ProcessId), nameof(ProcessResultAction));

                    // A shared process also hosts other services, so it is not terminated.
                    // actionError stays set, which also blocks the start step.
                    if (result.IsShared)
                    {
                        SEPGlobals.Log.Write("SEP - Service is a shared service process so cannot terminate!!", nameof(ProcessResultAction));
                    }
                    else
                    {
                        // Cleared before the attempt, so a successful termination counts as a
                        // successful stop and lets a ForceRestart go on to the start step.
                        actionError = false;

                        // stop the process
                        if (context.ServiceManager.StopServiceProcess(result.ProcessId))
                        {
                            SEPGlobals.Log.Write("SEP - Service process terminated", nameof(ProcessResultAction));
                        }
                        else
                        {
                            // the process could not be terminated
                            actionError = true;

                            SEPGlobals.Log.Write("SEP - Terminating service process failed", nameof(ProcessResultAction));
                        }
                    }
                }

                // check if we need to start the service back up
                if (allowStart && !actionError)
                {
                    // if we need to start the service
                    SEPGlobals.Log.Write("SEP - Starting service \"" + result.ServiceName + "\"", nameof(ProcessResultAction));

                    // A plain Start on a running service is skipped without error. For restarts
                    // the earlier state is stale because the stop step just ran, so, for example,
                    // a Running service under Restart is stopped and then started.
                    if (alreadyStarted && !allowRestart)    // restart requires a stop and start so skip this check if stopped at previous steps
                    {
                        SEPGlobals.Log.Write("SEP - Service is already running or starting", nameof(ProcessResultAction));
                    }
                    else
                    {
                        // try and start the service
                        if (context.ServiceManager.StartService(result.ServiceName))
                        {
                            SEPGlobals.Log.Write("SEP - Service started", nameof(ProcessResultAction));
                        }
                        else
                        {
                            // the service could not be started
                            actionError = true;

                            SEPGlobals.Log.Write("SEP - Starting service failed", nameof(ProcessResultAction));
                        }
                    }
                }

                // Log the action
                if (!doNotify && !actionError)
                {
                    // Logging follows the requested steps, not whether each call was made: a Start
                    // on an already running service still logs StartService. Restarts log the stop
                    // and then the start.
                    if (allowRestart && allowStart)
                    {
                        context.LoggingAction?.Invoke(SEPLoggingAction.StopService, result);
                        context.LoggingAction?.Invoke(SEPLoggingAction.StartService, result);
                    }
                    else if (allowRestart)
                    {
                        context.LoggingAction?.Invoke(SEPLoggingAction.StopService, result);
                    }
                    else if (allowStart)
                    {
                        context.LoggingAction?.Invoke(SEPLoggingAction.StartService, result);
                    }
                }

                // is notification required
                if (doNotify || (doNotification && actionError))
                {
                    // Reached for notify-only actions, or for with-notify actions after a failed
                    // step. A StopNotify whose stop succeeded is logged as StopService instead.
                    SEPGlobals.Log.Write("SEP - Adding \"" + result.ServiceName + "\" to notifications", nameof(ProcessResultAction));

                    // The restart text is checked first, so ForceRestartNotify gives "Restart
                    // Service". Dictionary.Add throws if two results share a DisplayName, and the
                    // exception leaves ProcessActions.
                    if (doNotifyRestart)
                    {
                        context.Notifications.Add(result.DisplayName, "Restart Service");
                    }
                    else if (doNotifyStop)
                    {
                        context.Notifications.Add(result.DisplayName, "Stop Service");
                    }
                    else
                    {
                        // Reached for NotifyStart and StartNotify.
                        context.Notifications.Add(result.DisplayName, "Start Service");
                    }

                    // log the Action
                    context.LoggingAction?.Invoke(SEPLoggingAction.NotifyUser, result);
                }

            }

            // Notify that the current result is complete
            context.NotifyItemComplete();
        }

        #endregion
    }
}
