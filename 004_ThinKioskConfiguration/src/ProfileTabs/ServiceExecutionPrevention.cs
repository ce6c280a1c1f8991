/*
 * A profile tab for service execution prevention that edits its rules and a user notification
 * message. It overrides the hooks of a shared rule-editing base class: it fetches the SEP
 * configuration from a profile, opens the rule editor, and supplies browse data from the local
 * machine's services, which are read once through ServiceController and cached by service name.
 * LoadCustomData fills the message checkbox, the three radio options and a UserMessageLang field,
 * and SaveCustomData writes them back. When rules change or the message checkbox is toggled, the
 * tab checks whether any rule asks for a notification and prompts the user to keep the message
 * enabled.
 */
namespace ThinKiosk.Configuration.ProfileTabs
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Linq;
    using System.Reflection;
    using System.ServiceProcess;
    using System.Text;
    using System.Windows.Forms;

    using DevExpress.XtraEditors;
    using Newtonsoft.Json;
    using ThinKiosk.Configuration.Controls;
    using ThinKiosk.Configuration.Dialogs;
    using ThinKiosk.Configuration.Profile;
    using PrileRex.Core;
    using PrileRex.Core.DecisionEngine.Configuration;
    using PrileRex.Core.Products;
    using PrileRex.ExecutionProtection.SEP;
    using PrileRex.ExecutionProtection.SEP.Configuration;

    internal class ServiceExecutionPrevention : ExecutionPreventionCommon<SEPConditionType, SEPRuleAction>
    {
        /// <summary>
        /// Service cache keyed by service name, each value holding the service name and then the
        /// display name. The empty-string key holds the column headers. It is filled on the first
        /// GetCustomData call and never refreshed, so services installed later only appear in a new
        /// tab instance.
        /// </summary>
        private Dictionary<string, string[]> services = new Dictionary<string, string[]>();

        /// <summary>
        /// Working copy of the message title, type and text. LoadCustomData must run before
        /// SaveCustomData or the Edit Message button, since both read this field.
        /// </summary>
        private UserMessageLang userMessage;

        private IContainer components = null;
        private CheckEdit ceSEPShowMessage;
        private SimpleButton sbSEPEditMessage;
        private LabelControl lcSEPMessage;
        private CheckEdit ceSEPMessageActionClose;
        private CheckEdit ceSEPMessageActionContinue;
        private CheckEdit ceSEPMessageActionNoApps;

        public ServiceExecutionPrevention(ProductType product) : base(product)
        {
            this.Category = "Service Execution Prevention";
            this.InitializeComponent();
            // Shows the panel that holds the message controls created in InitializeComponent.
            this.CustomPanel.Visible = true;
        }

        public override LinkBrowserTypes GetBrowserType(SEPConditionType condition)
        {
            // Task manager and WMI conditions get no browse button. Every other condition uses the
            // Custom browser, which is filled from GetCustomData.
            if (condition == SEPConditionType.TaskManager || condition == SEPConditionType.WMIMACAddress || condition == SEPConditionType.WMIProcessor || condition == SEPConditionType.WMISystem || condition == SEPConditionType.WMIBios)
            {
                return LinkBrowserTypes.None;
            }
            return LinkBrowserTypes.Custom;
        }

        public override Dictionary<string, string[]> GetCustomData(SEPConditionType condition)
        {
            // Fills the cache lazily. Because the header row is always added, Count stays at least
            // 1 afterwards, even on a machine with no services, so the services are not queried
            // again.
            if (this.services.Count == 0)
            {
                ServiceController[] serviceCollection = ServiceController.GetServices();
                this.services.Add(string.Empty, new string[] { "Service Name", "Display Name" });
                foreach (ServiceController service in serviceCollection)
                {
                    this.services.Add(service.ServiceName, new string[] { service.ServiceName, service.DisplayName });
                }
            }
            return this.services;
        }

        public override string GetCustomTitle(SEPConditionType condition)
        {
            return "Select Service";
        }

        public override string GetCustomColumnTitle()
        {
            return "Applies To";
        }

        public override string GetPreviewTargetType()
        {
            return "service executable";
        }

        public override void GetPreviewHeaderText(string action, out string actionText, out string messageText)
        {
            actionText = action;
            messageText = "the service";
        }

        public override string GetLinkValue(string key, SEPConditionType condition)
        {
            // Maps a cached service key to the value the condition matches on. ProcessName returns
            // the key itself, DisplayName returns the cached display name, and TaskManager falls
            // through to an empty string.
            if (condition == SEPConditionType.ProcessName)
            {
                return key;
            }
            else if (condition == SEPConditionType.DisplayName)
            {
                // This lookup sits outside the try, so a key missing from the cache throws
                // KeyNotFoundException to the caller.
                return this.services[key][1];
            }
            else if (condition != SEPConditionType.TaskManager)
            {
                try
                {
                    // Any failure here, such as an unknown key, a throwing property or a null
                    // value, is swallowed, and the method returns an empty string.
                    SEPDataSource sepDataSource = new SEPDataSource(new ServiceInformation { Name = key, DisplayName = this.services[key][1], IsShared = false }, false);
                    // Reflection looks up a property whose name matches the enum member's name, so
                    // each remaining condition reads the SEPDataSource property of the same name.
                    // If there is no match, the method returns an empty string.
                    PropertyInfo prop = sepDataSource.GetType().GetProperty(condition.ToString());
                    if (prop != null)
                    {
                        return prop.GetValue(sepDataSource).ToString();
                    }
                }
                catch
                {
                }
            }
            return string.Empty;
        }

        /// <summary>
        /// Turns stored additional data into column text. A string is parsed as SEPAdditionalData
        /// JSON, while null or any non-string gets the default of Start-up plus Repeat. For
        /// example, IsStartup false, IsRepeat true and IsLogout true gives "Repeat, Logout", and
        /// all false gives an empty string rather than the base text.
        /// </summary>
        public override string FromCustomData(object data)
        {
            try
            {
                StringBuilder value = new StringBuilder();
                SEPAdditionalData object2Convert = null;
                if (data is string)
                {
                    object2Convert = JsonConvert.DeserializeObject<SEPAdditionalData>((string)data);
                }
                else
                {
                    object2Convert = new SEPAdditionalData { IsStartup = true, IsRepeat = true, IsLogout = false };
                }
                if (object2Convert.IsStartup)
                {
                    value.Append("Start-up");
                }
                if (object2Convert.IsRepeat)
                {
                    // Adds a separator only when an earlier flag has already written text.
                    if (value.Length > 0)
                    {
                        value.Append(", ");
                    }
                    value.Append("Repeat");
                }
                if (object2Convert.IsLogout)
                {
                    if (value.Length > 0)
                    {
                        value.Append(", ");
                    }
                    value.Append("Logout");
                }
                return value.ToString();
            }
            catch
            {
            }
            // This is reached only when parsing throws, or when the JSON "null" yields a null
            // object that fails at the IsStartup check.
            return base.FromCustomData(data);
        }

        public override IEnumerable<ProfileValidationAction> GetProfileValidators()
        {
            return new[]
            {
                new ProfileValidationAction
                {
                    // Flags a profile whose SEP is enabled and not passive but has no rules. The
                    // optional fix switches SEP off.
                    Group = ValidationActionGroup.SEPNoRules,
                    Type = ValidationActionType.Optional,
                    Text = "Disable service execution prevention",
                    Validator = profile => profile.EndPointSecurity.SEP.Enabled && !profile.EndPointSecurity.SEP.PassiveMode && profile.EndPointSecurity.SEP.Rules.Count == 0,
                    Action = profile =>
                    {
                        profile.EndPointSecurity.SEP.Enabled = false;
                        // Keeps the tab's enabled state in step with the profile change just made.
                        this.SetEnabled(false);
                    }
                }
            };
        }

        protected override PrileRex.Core.DecisionEngine.Configuration.Configuration<SEPConditionType, SEPRuleAction> GetConfiguration(TKProfile profile)
        {
            return profile.EndPointSecurity.SEP;
        }

        protected override DecisionRuleEditor<SEPConditionType, SEPRuleAction> GetRulesEditor(Rule<SEPConditionType, SEPRuleAction> rule)
        {
            return new ServiceExecutionPreventionRuleEditor(this.CurrentProduct, rule, this);
        }

        protected override void LoadCustomData(TKProfile profile)
        {
            this.ceSEPShowMessage.Checked = profile.EndPointSecurity.SEP.DisplayMessage;
            // MessageAction is stored as an int. Continue and ContinueNoApps select their own
            // radios, and every other value, including unknown ones, selects Close, which matches
            // the fallback in SaveCustomData.
            switch ((ContinueAction)profile.EndPointSecurity.SEP.MessageAction)
            {
                case ContinueAction.Continue:
                    this.ceSEPMessageActionContinue.Checked = true;
                    break;

                case ContinueAction.ContinueNoApps:
                    this.ceSEPMessageActionNoApps.Checked = true;
                    break;

                default:
                    this.ceSEPMessageActionClose.Checked = true;
                    break;
            }
            // Seeds default text into the profile's own list when it is empty, so the profile
            // gains this text even if it is never saved. Macros are expanded now, so the stored
            // text contains the expanded product name.
            if (profile.EndPointSecurity.SEP.MessageText.Count == 0)
            {
                profile.EndPointSecurity.SEP.MessageText.Add(Macros.ExpandMacros("%PRODUCT_NAME% has detected that the following service actions are required."));
                profile.EndPointSecurity.SEP.MessageText.Add("Please use the Services control panel to resolve these.");
            }
            this.userMessage = new UserMessageLang
            {
                Title = profile.EndPointSecurity.SEP.MessageTitle,
                MessageType = (MessageType)profile.EndPointSecurity.SEP.MessageType,
                Message = profile.EndPointSecurity.SEP.MessageText
            };
        }

        protected override void SaveCustomData(TKProfile profile)
        {
            profile.EndPointSecurity.SEP.DisplayMessage = this.ceSEPShowMessage.Checked;
            // The three radios share one radio group. Checking Continue first, then NoApps, makes
            // Close the fallback when neither is checked.
            if (this.ceSEPMessageActionContinue.Checked)
            {
                profile.EndPointSecurity.SEP.MessageAction = (int)ThinKiosk.Configuration.Profile.ContinueAction.Continue;
            }
            else if (this.ceSEPMessageActionNoApps.Checked)
            {
                profile.EndPointSecurity.SEP.MessageAction = (int)ThinKiosk.Configuration.Profile.ContinueAction.ContinueNoApps;
            }
            else
            {
                profile.EndPointSecurity.SEP.MessageAction = (int)ThinKiosk.Configuration.Profile.ContinueAction.Close;
            }
            profile.EndPointSecurity.SEP.MessageTitle = this.userMessage.Title;
            profile.EndPointSecurity.SEP.MessageType = (int)this.userMessage.MessageType;
            profile.EndPointSecurity.SEP.MessageText = this.userMessage.Message;
        }

        protected override void NotifyRulesChanged()
        {
            // Passes false, so the prompt asks whether to enable the message, and a Yes answer
            // checks the box.
            this.SetShowMessageState(false);
        }

        private void ceSEPShowMessage_CheckedChanged(object sender, EventArgs e)
        {
            this.sbSEPEditMessage.Enabled = this.ceSEPShowMessage.Checked;
            this.lcSEPMessage.Enabled = this.ceSEPShowMessage.Checked;
            this.ceSEPMessageActionClose.Enabled = this.ceSEPShowMessage.Checked;
            this.ceSEPMessageActionContinue.Enabled = this.ceSEPShowMessage.Checked;
            this.ceSEPMessageActionNoApps.Enabled = this.ceSEPShowMessage.Checked;

            // Prevents the prompt when LoadCustomData sets the checkbox from code.
            if (!this.IsLoadingProfile)
            {
                // If the prompt re-checks the box, this handler runs again. Checked is then true,
                // so SetShowMessageState returns without prompting a second time.
                this.SetShowMessageState(true);
            }
        }

        private void sbSEPEditMessage_Click(object sender, EventArgs e)
        {
            using (FrmUserMessage userMessageForm = new FrmUserMessage("User Message", this.userMessage))
            {
                if (userMessageForm.ShowDialog() == DialogResult.OK)
                {
                    // Only OK replaces the message, and Cancel keeps the previous one. The change
                    // reaches the profile only at the next SaveCustomData.
                    this.userMessage = userMessageForm.UpdatedMessage;
                }
            }
        }

        private void SetShowMessageState(bool isCheckBox)
        {
            // Set when any rule uses one of the five actions that display a notification. The loop
            // stops at the first such rule.
            bool hasActionsSet = false;

            foreach (Rule<SEPConditionType, SEPRuleAction> rule in this.GetRules())
            {
                if (rule.Action == SEPRuleAction.PreventControlPanelAccessMessage
                    || rule.Action == SEPRuleAction.PreventProgramCMDAccessMessage
                    || rule.Action == SEPRuleAction.CloseControlPanelMessage
                    || rule.Action == SEPRuleAction.CloseProgramCMDMessage
                    || rule.Action == SEPRuleAction.RevertServiceStateMessage)
                {
                    hasActionsSet = true;
                    break;
                }
            }

            // Prompts only when notifications are requested but the message is off, either because
            // the user just unchecked the box or because rules changed while it was unchecked.
            if (hasActionsSet && (!this.ceSEPShowMessage.Checked))
            {
                string message = string.Empty;
                DialogResult requiredAnswer = System.Windows.Forms.DialogResult.Yes;

                if (!isCheckBox)
                {
                    message = "Service Execution Prevention has notifications set in the rules but the notification message and action are not enabled." + Environment.NewLine +
                        "This configuration will not show the requested notifications." + Environment.NewLine + Environment.NewLine +
                        "Do you want to enable the notification message and action?";
                }
                else
                {
                    message = "The current Service Execution Prevention rules have notifications set." + Environment.NewLine +
                        "Disabling the notification message and action will not show the requested notifications." + Environment.NewLine + Environment.NewLine +
                        "Are you sure you want to disable the notification message and action?";
                    // When the user has just unchecked the box, answering No to "are you sure"
                    // re-checks it. Answering Yes leaves it unchecked.
                    requiredAnswer = DialogResult.No;
                }

                if (XtraMessageBox.Show(message, "Service Execution Prevention", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == requiredAnswer)
                {
                    this.ceSEPShowMessage.Checked = true;
                }
            }
        }

        /// <summary>
        /// Disposes designer-created components before the base class releases the control.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the message controls inside CustomPanel. They start disabled and are enabled by
        /// the show-message checkbox handler. The three action options are radio-style CheckEdits
        /// sharing RadioGroupIndex 4, so at most one is checked at a time.
        /// </summary>
        private void InitializeComponent()
        {
            this.ceSEPShowMessage = new DevExpress.XtraEditors.CheckEdit();
            this.sbSEPEditMessage = new DevExpress.XtraEditors.SimpleButton();
            this.lcSEPMessage = new DevExpress.XtraEditors.LabelControl();
            this.ceSEPMessageActionClose = new DevExpress.XtraEditors.CheckEdit();
            this.ceSEPMessageActionContinue = new DevExpress.XtraEditors.CheckEdit();
            this.ceSEPMessageActionNoApps = new DevExpress.XtraEditors.CheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.CustomCheckBox.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.CustomPanel)).BeginInit();
            this.CustomPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceSEPShowMessage.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSEPMessageActionClose.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSEPMessageActionContinue.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSEPMessageActionNoApps.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // CustomPanel
            // 
            this.CustomPanel.Controls.Add(this.ceSEPMessageActionNoApps);
            this.CustomPanel.Controls.Add(this.ceSEPMessageActionContinue);
            this.CustomPanel.Controls.Add(this.ceSEPMessageActionClose);
            this.CustomPanel.Controls.Add(this.lcSEPMessage);
            this.CustomPanel.Controls.Add(this.sbSEPEditMessage);
            this.CustomPanel.Controls.Add(this.ceSEPShowMessage);
            // 
            // ceSEPShowMessage
            // 
            this.ceSEPShowMessage.Location = new System.Drawing.Point(1, 9);
            this.ceSEPShowMessage.Name = "ceSEPShowMessage";
            this.ceSEPShowMessage.Properties.AutoWidth = true;
            this.ceSEPShowMessage.Properties.Caption = "Display the following message if %PROD_NAME% cannot apply the Service Execution Pr" +
    "evention actions";
            this.ceSEPShowMessage.Size = new System.Drawing.Size(526, 20);
            this.ceSEPShowMessage.TabIndex = 0;
            this.ceSEPShowMessage.CheckedChanged += new System.EventHandler(this.ceSEPShowMessage_CheckedChanged);
            // 
            // sbSEPEditMessage
            // 
            this.sbSEPEditMessage.Enabled = false;
            this.sbSEPEditMessage.Location = new System.Drawing.Point(31, 33);
            this.sbSEPEditMessage.Name = "sbSEPEditMessage";
            this.sbSEPEditMessage.Size = new System.Drawing.Size(109, 23);
            this.sbSEPEditMessage.TabIndex = 1;
            this.sbSEPEditMessage.Text = "Edit Message";
            this.sbSEPEditMessage.Click += new System.EventHandler(this.sbSEPEditMessage_Click);
            // 
            // lcSEPMessage
            // 
            this.lcSEPMessage.Enabled = false;
            this.lcSEPMessage.Location = new System.Drawing.Point(31, 62);
            this.lcSEPMessage.Name = "lcSEPMessage";
            this.lcSEPMessage.Size = new System.Drawing.Size(143, 13);
            this.lcSEPMessage.TabIndex = 2;
            this.lcSEPMessage.Text = "After displaying the message:";
            // 
            // ceSEPMessageActionClose
            // 
            this.ceSEPMessageActionClose.Enabled = false;
            this.ceSEPMessageActionClose.Location = new System.Drawing.Point(53, 81);
            this.ceSEPMessageActionClose.Name = "ceSEPMessageActionClose";
            this.ceSEPMessageActionClose.Properties.AutoWidth = true;
            this.ceSEPMessageActionClose.Properties.Caption = "Close %PROD_NAME%";
            this.ceSEPMessageActionClose.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio;
            this.ceSEPMessageActionClose.Properties.RadioGroupIndex = 4;
            this.ceSEPMessageActionClose.Size = new System.Drawing.Size(136, 20);
            this.ceSEPMessageActionClose.TabIndex = 3;
            this.ceSEPMessageActionClose.TabStop = false;
            // 
            // ceSEPMessageActionContinue
            // 
            this.ceSEPMessageActionContinue.Enabled = false;
            this.ceSEPMessageActionContinue.Location = new System.Drawing.Point(159, 81);
            this.ceSEPMessageActionContinue.Name = "ceSEPMessageActionContinue";
            this.ceSEPMessageActionContinue.Properties.AutoWidth = true;
            this.ceSEPMessageActionContinue.Properties.Caption = "Allow %PROD_NAME% to continue";
            this.ceSEPMessageActionContinue.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio;
            this.ceSEPMessageActionContinue.Properties.RadioGroupIndex = 4;
            this.ceSEPMessageActionContinue.Size = new System.Drawing.Size(192, 20);
            this.ceSEPMessageActionContinue.TabIndex = 4;
            this.ceSEPMessageActionContinue.TabStop = false;
            // 
            // ceSEPMessageActionNoApps
            // 
            this.ceSEPMessageActionNoApps.Enabled = false;
            this.ceSEPMessageActionNoApps.Location = new System.Drawing.Point(322, 81);
            this.ceSEPMessageActionNoApps.Name = "ceSEPMessageActionNoApps";
            this.ceSEPMessageActionNoApps.Properties.AutoWidth = true;
            this.ceSEPMessageActionNoApps.Properties.Caption = "Allow %PROD_NAME% to continue (no application access)";
            this.ceSEPMessageActionNoApps.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio;
            this.ceSEPMessageActionNoApps.Properties.RadioGroupIndex = 4;
            this.ceSEPMessageActionNoApps.Size = new System.Drawing.Size(304, 20);
            this.ceSEPMessageActionNoApps.TabIndex = 5;
            this.ceSEPMessageActionNoApps.TabStop = false;
            // 
            // ServiceExecutionPrevention
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Name = "ServiceExecutionPrevention";
            ((System.ComponentModel.ISupportInitialize)(this.CustomCheckBox.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.CustomPanel)).EndInit();
            this.CustomPanel.ResumeLayout(false);
            this.CustomPanel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceSEPShowMessage.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSEPMessageActionClose.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSEPMessageActionContinue.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceSEPMessageActionNoApps.Properties)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
