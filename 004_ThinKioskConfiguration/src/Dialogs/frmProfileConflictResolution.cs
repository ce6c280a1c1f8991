/*
 * Shows a modal list of profile validation conflicts, lets the user run each conflict's fix, and
 * decides whether the profile may be saved. ValidateProfile runs every validator first and opens
 * the dialog only when at least one reports a conflict. The constructor turns the actions into
 * tree rows, then SyncNodes re-evaluates every validator against the shared profile and sets each
 * row's text, icon and visibility and the close result. Each successful fix click calls SyncNodes
 * again. OnClosing copies that close result into DialogResult, so the caller gets OK only when the
 * last SyncNodes found no blocking conflict.
 */
namespace ThinKiosk.Configuration.Dialogs {
    using DevExpress.Utils;
    using DevExpress.XtraEditors;
    using DevExpress.XtraEditors.Repository;
    using DevExpress.XtraTreeList;
    using DevExpress.XtraTreeList.Nodes;
    using System.Windows.Forms;
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Linq;
    using ThinKiosk.Configuration.Controls;
    using ThinKiosk.Configuration.Profile;
    using ThinKiosk.Configuration.Properties;
    using PrileRex.Core.ComponentModel;
    using PrileRex.Management.Common;

    internal partial class frmProfileConflictResolution : XtraForm {

        #region [ Statics Methods ]
        /// <summary>
        /// A validator returning true means the profile still has that conflict, so the OR makes a
        /// single true enough to open the dialog. Each action's Style callback gets the same
        /// result. With no conflicts, OK is returned and nothing is shown.
        /// </summary>
        public static DialogResult ValidateProfile(IEnumerable<ProfileValidationAction> actions, TKProfile profile) {
            bool hasErros = false;
            foreach (var action in actions) {
                var valid = action.Validator.Invoke(profile);
                hasErros |= valid;
                action.Style?.Invoke(valid);
            }
            if (hasErros) {
                string title = "Profile Conflict Resolution";
                string message = "The current profile has conflicts that should be resolved before saving. Please review the following list and fix any required conflicts.";
                // The returned result comes from closeResult through OnClosing, not from the
                // button itself, and it is read before the form is disposed.
                using (frmProfileConflictResolution conflictsViewer = new frmProfileConflictResolution(title, message, actions, profile)) {
                    conflictsViewer.ShowDialog();
                    return conflictsViewer.DialogResult;
                }
            } else {
                return DialogResult.OK;
            }
        }
        #endregion

        #region [ Constants ]

        /// <summary>
        /// These indices match the order of the keys fixed, optional, error and action in
        /// imageListTreeNodes, so reordering that list changes which icon each state shows.
        /// </summary>
        private const int ImageIndexKeyFixed = 0;
        private const int ImageIndexKeyOptional = 1;
        private const int ImageIndexKeyError = 2;
        private const int ImageIndexKeyAction = 3;

        #endregion

        #region [ Variables ]

        // Data
        private TKProfile selectedProfile;
        /// <summary>
        /// Filled once by LoadActionsIntoTree. Each key is a group and its value holds that group's
        /// actions in input order.
        /// </summary>
        private Dictionary<ValidationActionGroup, IEnumerable<ProfileValidationAction>> conflictsDictionary = new Dictionary<ValidationActionGroup, IEnumerable<ProfileValidationAction>>();

        // Closing
        private DialogResult closeResult = DialogResult.Cancel;

        #endregion

        #region [ Constructors ]

        private frmProfileConflictResolution(string title, string message, IEnumerable<ProfileValidationAction> actions, TKProfile profile) {
            this.InitializeComponent();

            this.selectedProfile = profile;
            this.lcMessage.Text = message;
            this.Icon = System.Drawing.Icon.FromHandle(Resources.Profile_16px.GetHicon());
            this.Text = title;
            this.TopMost = this.TopMost;

            // The rows must exist before SyncNodes runs, because SyncNodes only walks the tree and
            // never adds rows.
            this.LoadActionsIntoTree(actions);
            this.ExpandMacros();
            this.SyncNodes();

            // Cancelling every collapse keeps group rows open, so their conflicting children stay
            // in view.
            this.tlNotifications.BeforeCollapse += (sender, e) => {
                e.CanCollapse = false;
            };

            this.Shown += (object sender, EventArgs e) => {
                BringToFront();
                this.tlNotifications.Focus();
            };
        }

        #endregion

        #region [ Dialog Events ]

        /// <summary>
        /// However the form closes, whether by the title bar button or by sbCancel, the result is
        /// the one SyncNodes last computed or the Cancel forced by a cancel exception.
        /// </summary>
        protected override void OnClosing(CancelEventArgs e) {
            base.DialogResult = this.closeResult;
            base.OnClosing(e);
        }

        #endregion

        #region [ Methods ]

        /// <summary>
        /// Default actions become top-level rows first, then every other group gets a parent row
        /// with its actions as children. Every row starts hidden, and SyncNodes shows the ones that
        /// conflict. The data array fills the Object, Description and Optional columns in that
        /// order, and the first cell holds the action or group that SyncNodes later reads back.
        /// </summary>
        private void LoadActionsIntoTree(IEnumerable<ProfileValidationAction> actions) {

            // Dictionary.Add throws on a duplicate key, but GroupBy yields each key only once.
            foreach (var actionsGrouped in actions.GroupBy(action => action.Group))
                this.conflictsDictionary.Add(actionsGrouped.Key, actionsGrouped);

            // We then start populating required conflicts that doesn't have a group option 
            if (this.conflictsDictionary.ContainsKey(ValidationActionGroup.Default)) {
                foreach (var action in this.conflictsDictionary[ValidationActionGroup.Default]) {
                    var node = this.tlNotifications.AppendNode(new object[] { action, string.Empty, null }, null);
                    node.Visible = false;
                }
            }

            foreach (var actionGroup in this.conflictsDictionary.Keys) {
                if (actionGroup != ValidationActionGroup.Default) {
                    var groupNode = this.tlNotifications.AppendNode(new object[] { actionGroup, string.Empty, null }, null);
                    foreach (var action in this.conflictsDictionary[actionGroup]) {
                        var node = this.tlNotifications.AppendNode(new object[] { action, string.Empty, null }, groupNode);
                        node.ImageIndex = ImageIndexKeyAction;
                        node.SelectImageIndex = node.ImageIndex;
                        node.Visible = false;
                    }
                    groupNode.Expanded = true;
                    groupNode.Visible = false;
                }
            }
        }


        /// <summary>
        /// A direct action row counts as fixed when its validator returns false, and as an error
        /// when its Type is Required. A group row counts as fixed only when none of its children
        /// conflict, and as an error when any conflicting child is Required. Example: a group whose
        /// Optional child still conflicts and whose Required child passes ends with fixed_ false
        /// and error false. It shows the optional icon and does not block saving.
        /// </summary>
        private void SyncNodes() {
            var unresolvedErrors = 0;
            foreach (TreeListNode node in this.tlNotifications.Nodes) {
                string text = string.Empty;
                var descriptionText = string.Empty;
                var initialVisibility = node.Visible;

                // We assume that errors are required unless Optional is explicity set
                var error = false;
                var fixed_ = true;
                var actionObject = node.GetValue(tlcColumn_Object);
                if (actionObject is ProfileValidationAction action) {
                    text = action.Text;
                    // Validator true means a conflict remains, hence the negation.
                    fixed_ = !action.Validator.Invoke(this.selectedProfile);

                    // We assume that errors are required unless Optional is explicity set
                    error = action.Type == ValidationActionType.Required;

                    node.SetValue(tlcColumn_Optional, error ? null : "Optional");
                    if (fixed_) {
                        node.SetValue(this.tlcColumn_Optional, "Fixed");
                        node.SetValue(this.tlcColumn_Action, null);
                    } else {
                        node.SetValue(this.tlcColumn_Action, "(Fix)");
                    }
                    action.Style?.Invoke(!fixed_);
                } else {
                    if (actionObject is ValidationActionGroup actionGroup) {
                        switch (actionGroup) {
                            default:
                                text = actionGroup.GetDescription();
                                break;
                        }
                    } else {
                        text = actionObject.ToString();
                    }
                    foreach (TreeListNode nodeAction in node.Nodes) {
                        var innerAction = nodeAction.GetValue(tlcColumn_Object) as ProfileValidationAction;
                        if (innerAction != null) {
                            // The raw validator result is kept here, so true means this child
                            // still conflicts.
                            var innerFixed = innerAction.Validator.Invoke(this.selectedProfile);
                            if (fixed_ && innerFixed) {
                                fixed_ = false;
                            }
                            if (innerAction.Type == ValidationActionType.Required && innerFixed) {
                                error = true;
                            }
                            if (innerFixed) {
                                nodeAction.SetValue(tlcColumn_Optional, error ? null : "Optional");
                                if (fixed_) {
                                    node.SetValue(tlcColumn_Optional, "Fixed");
                                    nodeAction.SetValue(tlcColumn_Action, null);
                                } else {
                                    nodeAction.SetValue(tlcColumn_Action, "(Fix)");
                                }
                            } else {
                                // A child with no conflict loses its label and its fix link, and
                                // is hidden below.
                                nodeAction.SetValue(tlcColumn_Optional, null);
                                nodeAction.SetValue(tlcColumn_Action, null);
                            }

                            nodeAction.SetValue(tlcColumn_Description, Macros.ExpandMacros(innerAction.Text));
                            nodeAction.Visible = innerFixed;
                            innerAction.Style?.Invoke(innerFixed);
                        }
                    }
                    if (fixed_) {
                        node.SetValue(tlcColumn_Optional, "Fixed");
                    } else {
                        node.SetValue(tlcColumn_Optional, null);
                    }
                }
                // Macros are expanded each time the rows are synced, so the text reflects the
                // current state when a fix runs.
                node.SetValue(tlcColumn_Description, Macros.ExpandMacros(text));

                // If the conflict has no error, it means it was solved.
                // This will display the thumbs-up image
                node.ImageIndex = fixed_ ? ImageIndexKeyFixed : (error ? ImageIndexKeyError : ImageIndexKeyOptional);
                node.SelectImageIndex = node.ImageIndex;

                // A node will only be visibile if the action was fixed after being displayed, or if the
                // won't rows that were not fixed. This prevent from removing rows from the grid constantly.
                node.Visible = !fixed_ | initialVisibility;

                // A group row counts here when a Required child still conflicts. Optional
                // conflicts never block saving.
                if (!fixed_ && error) {
                    // Only top-level rows are counted; each child's state is folded into its
                    // group's error flag.
                    unresolvedErrors++;
                }
            }

            // With no blocking rows, the button becomes Save and any close returns OK.
            if (unresolvedErrors > 0) {
                this.closeResult = DialogResult.Cancel;
                this.sbCancel.Text = "Cancel";
            } else {
                this.closeResult = DialogResult.OK;
                this.sbCancel.Text = "&Save";
            }
        }

        #endregion

        #region [ Control Events ]

        /// <summary>
        /// The fix runs only for a click on a cell in the column edited by the hyperlink item, on a
        /// row whose Action cell holds text. Rows whose Action cell was cleared ignore clicks.
        /// Group rows are skipped because their first cell holds a group, not an action.
        /// </summary>
        private void tlNotifications_MouseDown(object sender, MouseEventArgs e) {
            var hitInfo = this.tlNotifications.CalcHitInfo(e.Location);
            if (hitInfo.HitInfoType == HitInfoType.Cell && hitInfo.Column.ColumnEdit is RepositoryItemHyperLinkEdit) {
                if (!string.IsNullOrWhiteSpace(hitInfo.Node.GetValue(tlcColumn_Action)?.ToString())) {
                    if (hitInfo.Node.GetValue(tlcColumn_Object) is ProfileValidationAction action) {
                        try {
                            action.Action.Invoke(this.selectedProfile);
                            this.SyncNodes();
                        } catch (ProfileCancelException) {
                            this.closeResult = DialogResult.Cancel;
                            this.Close();
                        } catch {
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Closing goes through OnClosing, so this button either saves or cancels depending on
        /// closeResult.
        /// </summary>
        private void sbCancel_Click(object sender, EventArgs e) {
            this.Close();
        }
        #endregion
    }
}
