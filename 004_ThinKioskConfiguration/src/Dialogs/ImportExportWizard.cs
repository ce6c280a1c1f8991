/*
 * Runs a multi-step wizard that exports selected profile pages or individual rules from the
 * caller's tab controls to a text file, and imports them back. Each step method rewrites three
 * delegates, for the Back button, the Next button and the check that enables Next, and chooses
 * which of four panels is visible. The button handlers only invoke whatever delegates the current
 * step left behind. A single tree list carries the selectable items between steps, and what each
 * node's hidden Item column holds depends on the flow that filled it. Export files are '#' comment
 * lines plus signature-prefixed record lines. Imports first snapshot the affected tabs and reload
 * that snapshot if an exception escapes.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.IO;

using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraTreeList.Columns;
using DevExpress.XtraTreeList.Nodes;
using DevExpress.XtraTreeList.Nodes.Operations;
using Newtonsoft.Json;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Profile;

namespace ThinKiosk.Configuration.Dialogs
{
    /// <summary>
    /// Is built with the tab-to-name map and starts on the task page; its only lasting effect on
    /// the caller is the change an import makes to the passed tab controls.
    /// </summary>
    internal class ImportExportWizard : XtraForm
    {
        /// <summary>
        /// Signature for rule records, used when writing each rule line and when parsing; import
        /// also requires the trimmed line to begin with "TSRule:".
        /// </summary>
        private const string RuleSignature = "TSRule";
        /// <summary>
        /// Signature for page records; import also requires the trimmed line to begin with
        /// "TSProfile:".
        /// </summary>
        private const string ProfileSignature = "TSProfile";

        /// <summary>
        /// Maps each profile tab control to its display name. It is the only source of tree nodes
        /// for export, and import matches file data to tabs by runtime type name, so a file whose
        /// names match no key yields nothing.
        /// </summary>
        private Dictionary<ProfileTabControl, string> profileTabsDictionary;

        /// <summary>
        /// Step navigation state. Each step method sets all three; a null action makes its button
        /// do nothing, and a null validator lets Next be enabled.
        /// </summary>
        private Action backAction;
        private Action nextAction;
        private Func<bool> nextValidator;

        /// <summary>
        /// Payload of a page export: Pages lists the type names of the exported tab controls, and
        /// Content holds one JSON-serialized TKProfile that all of them saved into.
        /// </summary>
        private sealed class PageExportContent
        {
            public List<string> Pages { get; set; } = new List<string>();
            public string Content { get; set; } = string.Empty;
        }

        /// <summary>
        /// Payload of one exported rule. Type is the rule's runtime type and becomes the
        /// deserialization target on import. Source is the owning tab's type name, Text is the
        /// display label and Content is the rule as JSON. Import accepts only records whose Version
        /// is 6 or less.
        /// </summary>
        private sealed class RuleExportContent
        {
            public Type Type { get; set; }
            public int Version { get; set; } = 6;
            public string Text { get; set; } = string.Empty;
            public string Source { get; set; } = string.Empty;
            public string Content { get; set; } = string.Empty;
        }

        public ImportExportWizard(Dictionary<ProfileTabControl, string> dictionary)
        {
            profileTabsDictionary = dictionary;
            // The designer setup must run before SelectTasksPage, which uses the controls it
            // creates.
            InitializeComponent();

            SelectTasksPage();

            // Re-evaluates the current step's validator whenever a tree node is checked or
            // unchecked; a step with no validator gets Next enabled by this handler.
            tlObjects.AfterCheckNode += (s, e) => { ButtonNext.Enabled = nextValidator?.Invoke() ?? true; };
        }

        /// <summary>
        /// Resets to the start panel. All delegates are cleared so Back and Next do nothing, and
        /// the comment memo is emptied so a new export starts without the previous text; only the
        /// four task buttons move on from here.
        /// </summary>
        private void SelectTasksPage()
        {
            backAction = null;
            nextAction = null;
            nextValidator = null;

            LabelTitle.Text = "Select an import or export task";
            MemoEditComment.Text = "";

            ButtonBack.Enabled = false;
            ButtonNext.Enabled = false;

            PanelStart.Visible = true;
            PanelSelectType.Visible = false;
            PanelComment.Visible = false;
            PanelSummary.Visible = false;
        }

        /// <summary>
        /// Final import step: a completion line is added to the caller's running log, and the caret
        /// is moved to the end so the last lines are in view. Next becomes Finish, which closes the
        /// form, and Cancel is disabled because the changes are already applied.
        /// </summary>
        private void CompleteImport(string text, StringBuilder summary)
        {
            backAction = null;
            nextAction = this.Close;
            nextValidator = null;

            summary.AppendLine();
            summary.AppendLine(text + " import completed");

            LabelTitle.Text = "Import complete";
            MemoEditSummary.Text = summary.ToString();
            MemoEditSummary.SelectionLength = 0;
            MemoEditSummary.SelectionStart = MemoEditSummary.Text.Length;

            ButtonNext.Text = "Finish";

            ButtonBack.Enabled = false;
            ButtonNext.Enabled = true;
            ButtonCancel.Enabled = false;

            ButtonNext.Focus();
        }

        /// <summary>
        /// Reaches the same end state as CompleteImport, but replaces the summary with a single
        /// line, since export keeps no running log.
        /// </summary>
        private void CompleteExport(string text)
        {
            backAction = null;
            nextAction = this.Close;
            nextValidator = null;

            LabelTitle.Text = "Export complete";
            MemoEditSummary.Text = text + " export completed";
            MemoEditSummary.SelectionLength = 0;
            MemoEditSummary.SelectionStart = MemoEditSummary.Text.Length;

            ButtonNext.Text = "Finish";

            ButtonBack.Enabled = false;
            ButtonNext.Enabled = true;
            ButtonCancel.Enabled = false;

            ButtonNext.Focus();
        }

        /// <summary>
        /// Writes the '#' header: the product name with %PRODUCT_NAME% expanded, the type, the
        /// local time and the current user name, then every non-blank comment line, trimmed. The
        /// closing '#' is added only when at least one comment line was written, so an empty
        /// comment gives a four-line header.
        /// </summary>
        private void AppendHeader(StringBuilder buffer, string type)
        {
            var hasCommentText = false;

            buffer.AppendLine("#");
            buffer.AppendLine("# " + Macros.ExpandMacros("%PRODUCT_NAME%") + " " + type + " Export");
            buffer.AppendLine(string.Format("# Created at {0} ({1})", DateTime.Now, Environment.UserName));
            buffer.AppendLine("#");

            foreach (var l in MemoEditComment.Lines)
            {
                if (!string.IsNullOrWhiteSpace(l))
                {
                    buffer.AppendLine("# " + l.Trim());
                    hasCommentText = true;
                }
            }

            if (hasCommentText)
            {
                buffer.AppendLine("#");
            }
        }

        /// <summary>
        /// The Back and Next handlers hold no logic; what they do comes entirely from the delegates
        /// the current step assigned.
        /// </summary>
        private void ButtonBack_Click(object sender, EventArgs e)
        {
            backAction?.Invoke();
        }

        private void ButtonNext_Click(object sender, EventArgs e)
        {
            nextAction?.Invoke();
        }

        /// <summary>
        /// Each task button starts its flow, and each flow fills the tree afresh before showing it.
        /// </summary>
        private void ButtonTaskImportPage_Click(object sender, EventArgs e)
        {
            SelectImportPages();
        }

        private void ButtonTaskImportRule_Click(object sender, EventArgs e)
        {
            SelectImportRules();
        }

        private void ButtonTaskExportPage_Click(object sender, EventArgs e)
        {
            SelectExportPages();
        }

        private void ButtonTaskExportRule_Click(object sender, EventArgs e)
        {
            SelectExportRules();
        }

        private void ButtonCancel_Click(object sender, EventArgs e)
        {
            // Closes at any step. No tab is changed until the import step itself runs.
            this.Close();
        }

        /// <summary>
        /// Checks every node, rule category parents included, then recomputes Next from the current
        /// validator, or enables it when there is none.
        /// </summary>
        private void HyperLinkSelectAll_Click(object sender, EventArgs e)
        {
            tlObjects.CheckAll();
            ButtonNext.Enabled = nextValidator?.Invoke() ?? true;
        }

        private void SelectExportPages()
        {
            // Entry from the task page; false forces a fresh tree.
            SelectExportPages(false);
        }

        /// <summary>
        /// isNavigating is true only when Back returns from the comment step. The existing nodes
        /// and their check marks are kept then, and the tree is rebuilt only if it is empty.
        /// </summary>
        private void SelectExportPages(bool isNavigating)
        {
            if (!isNavigating)
            {
                tlObjects.ClearNodes();
            }

            LabelTitle.Text = "Select the profile pages to export";
            LabelTypeDescription.Text = "Select one or more pages to export from the current profile";

            if (!isNavigating || tlObjects.Nodes.Count == 0)
            {
                foreach (var item in profileTabsDictionary)
                {
                    // Page export nodes: Item is the tab control itself and Name its display name.
                    // CreatePageExportContent casts column 0 straight back to ProfileTabControl.
                    tlObjects.Nodes.Add(new object[] { item.Key, item.Value });
                }
            }

            backAction = SelectTasksPage;
            nextAction = SelectExportPagesComment;
            // Every node is a page here, so a single checked node is enough to continue.
            nextValidator = () => tlObjects.GetAllCheckedNodes().Count > 0;

            tlObjects.ExpandAll();

            ButtonBack.Enabled = true;
            ButtonNext.Enabled = nextValidator();

            PanelStart.Visible = false;
            PanelSelectType.Visible = true;
            PanelComment.Visible = false;
            PanelSummary.Visible = false;
        }

        private void SelectExportPagesComment()
        {
            // Back uses the navigating overload so the page selection survives. The comment memo
            // keeps its text across Back and Next too.
            backAction = () =>
            {
                SelectExportPages(true);
            };
            nextAction = SelectExportPagesFile;
            nextValidator = null;

            LabelTitle.Text = "Select a file comments/description";

            ButtonBack.Enabled = true;
            ButtonNext.Enabled = true;

            PanelStart.Visible = false;
            PanelSelectType.Visible = false;
            PanelComment.Visible = true;
            PanelSummary.Visible = false;
        }

        private void SelectExportPagesFile()
        {
            SaveExportDialog.Title = "Select a file to save exported profile pages as";
            // The step advances to the review panel only on OK; on cancel the comment step and its
            // delegates stay as they were.
            if (SaveExportDialog.ShowDialog(this) == DialogResult.OK)
            {
                backAction = SelectExportPagesComment;
                // FileName is read when Next is clicked; going Back and forward again reopens the
                // dialog, so it is always the path last confirmed.
                nextAction = () => { WriteExportPagesFile(SaveExportDialog.FileName); };
                nextValidator = null;

                var buffer = new StringBuilder();

                buffer.AppendLine("The following profile pages will be exported:");
                foreach (var node in tlObjects.GetAllCheckedNodes())
                {
                    buffer.AppendLine(string.Format("\t{0}", node[1]));
                }

                buffer.AppendLine();
                buffer.AppendLine("The exported file will be saved as:");
                buffer.AppendLine("\t\"" + SaveExportDialog.FileName + "\"");

                LabelTitle.Text = "Review actions before export";
                MemoEditSummary.Text = buffer.ToString();

                ButtonBack.Enabled = true;
                ButtonNext.Enabled = true;

                PanelStart.Visible = false;
                PanelSelectType.Visible = false;
                PanelComment.Visible = false;
                PanelSummary.Visible = true;
            }
        }

        /// <summary>
        /// Navigation is disabled before writing, and Update repaints the new title at once because
        /// serialization and the file write run on the UI thread. Any exception from either is
        /// shown with its type, message and stack trace. Next then stays disabled and Back points
        /// at the file step so another path can be chosen.
        /// </summary>
        private void WriteExportPagesFile(string filename)
        {
            backAction = null;
            nextAction = null;
            nextValidator = null;

            LabelTitle.Text = "Creating profile pages export...";

            ButtonBack.Enabled = false;
            ButtonNext.Enabled = false;

            this.Update();

            try
            {
                File.WriteAllText(filename, CreatePageExportContent(), Encoding.UTF8);
                CompleteExport("Profile pages");
            }
            catch (Exception e)
            {
                StringBuilder buffer = new StringBuilder();

                buffer.AppendLine("There was a " + e.GetType().Name + " error while creating the export file.");
                buffer.AppendLine();
                buffer.AppendLine("Message: " + e.Message);
                buffer.AppendLine();
                buffer.AppendLine("Trace: " + e.StackTrace);

                LabelTitle.Text = "Error during export";
                MemoEditSummary.Text = buffer.ToString();

                backAction = SelectExportPagesFile;
                ButtonBack.Enabled = true;
            }
        }

        /// <summary>
        /// Every checked tab saves into the same partial TKProfile, which is stamped with the
        /// current schema version. Each tab's type name goes into Pages so import can tell which
        /// tabs the shared profile covers. The header lists the page names as comments, and the
        /// single payload line follows a closing '#'.
        /// </summary>
        private string CreatePageExportContent()
        {
            var buffer = new StringBuilder();

            var content = new PageExportContent();
            var partProfile = new TKProfile() { SchemaVersion = ProfileSchemaVersionHandler.CurrentSchemaVersion };

            AppendHeader(buffer, "Profile Pages");
            buffer.AppendLine("# Exported Pages:");

            foreach (var node in tlObjects.GetAllCheckedNodes())
            {
                var item = (ProfileTabControl)node[0];

                item.SaveProfile(partProfile);

                content.Pages.Add(item.GetType().Name);

                buffer.AppendLine(string.Format("#     {0}", node[1]));
            }

            // Serialized after the loop so the JSON holds the data of every selected tab.
            content.Content = JsonConvert.SerializeObject(partProfile);

            buffer.AppendLine("#");
            buffer.AppendLine(ContentHelper.CreateContent(ProfileSignature, content));

            return buffer.ToString();
        }

        private void SelectExportRules()
        {
            SelectExportRules(false);
        }

        /// <summary>
        /// Builds one parent per tab and exportable type that has at least one item, with the items
        /// as children. A parent's Item is a two-element array of the tab and the type, so later
        /// steps can find the owning tab. A child's Item is the rule object that gets serialized.
        /// </summary>
        private void SelectExportRules(bool isNavigating)
        {
            if (!isNavigating)
            {
                tlObjects.ClearNodes();
            }

            LabelTitle.Text = "Select the rules to export";
            LabelTypeDescription.Text = "Select one or more rules to export from the current profile";

            if (!isNavigating || tlObjects.Nodes.Count == 0)
            {
                foreach (var item in profileTabsDictionary)
                {
                    foreach (var (t, n) in item.Key.GetExportableItemTypes())
                    {
                        var items = item.Key.GetExportableItems(t);

                        // Types with no items get no parent node, so empty categories never
                        // appear.
                        if (items.Count() > 0)
                        {
                            var parent = tlObjects.Nodes.Add(new object[] { new object[] { item.Key, t }, n });

                            foreach (var i in items)
                            {
                                parent.Nodes.Add(new object[] { i.Item1, i.Item2 });
                            }
                        }
                    }
                }
            }

            backAction = SelectTasksPage;
            nextAction = SelectExportRulesComment;
            // Parent nodes are category headers, so only checked child nodes count toward enabling
            // Next.
            nextValidator = () => tlObjects.GetAllCheckedNodes().Where(node => node.ParentNode != null).Count() > 0;

            tlObjects.ExpandAll();

            ButtonBack.Enabled = true;
            ButtonNext.Enabled = nextValidator();

            PanelStart.Visible = false;
            PanelSelectType.Visible = true;
            PanelComment.Visible = false;
            PanelSummary.Visible = false;
        }

        private void SelectExportRulesComment()
        {
            // Mirrors the page comment step; Back returns to the rule tree with its check marks
            // kept.
            backAction = () =>
            {
                SelectExportRules(true);
            };
            nextAction = SelectExportRulesFile;
            nextValidator = null;

            LabelTitle.Text = "Select a file comments/description";

            ButtonBack.Enabled = true;
            ButtonNext.Enabled = true;

            PanelStart.Visible = false;
            PanelSelectType.Visible = false;
            PanelComment.Visible = true;
            PanelSummary.Visible = false;
        }

        /// <summary>
        /// The review text lists each checked rule as "category - rule". Headers are filtered out
        /// the same way as in the validator.
        /// </summary>
        private void SelectExportRulesFile()
        {
            SaveExportDialog.Title = "Select a file to save exported rules as";
            if (SaveExportDialog.ShowDialog(this) == DialogResult.OK)
            {
                backAction = SelectExportRulesComment;
                nextAction = () => { WriteExportRulesFile(SaveExportDialog.FileName); };
                nextValidator = null;

                var buffer = new StringBuilder();

                buffer.AppendLine("The following rules will be exported from the profile:");
                foreach (var node in tlObjects.GetAllCheckedNodes().Where(node => node.ParentNode != null))
                {
                    buffer.AppendLine(string.Format("\t{0} - {1}", node.ParentNode[1], node[1]));
                }

                buffer.AppendLine();
                buffer.AppendLine("The exported file will be saved as:");
                buffer.AppendLine("\t\"" + SaveExportDialog.FileName + "\"");

                LabelTitle.Text = "Review actions before export";
                MemoEditSummary.Text = buffer.ToString();

                ButtonBack.Enabled = true;
                ButtonNext.Enabled = true;

                PanelStart.Visible = false;
                PanelSelectType.Visible = false;
                PanelComment.Visible = false;
                PanelSummary.Visible = true;
            }
        }

        /// <summary>
        /// Same write-and-report sequence as the page export, but producing rule records; on error
        /// Back reopens the rule file step.
        /// </summary>
        private void WriteExportRulesFile(string filename)
        {
            backAction = null;
            nextAction = null;
            nextValidator = null;

            LabelTitle.Text = "Creating rules export...";

            ButtonBack.Enabled = false;
            ButtonNext.Enabled = false;

            this.Update();

            try
            {
                File.WriteAllText(filename, CreateRuleExportContent(), Encoding.UTF8);
                CompleteExport("Profile rules");
            }
            catch (Exception e)
            {
                StringBuilder buffer = new StringBuilder();

                buffer.AppendLine("There was a " + e.GetType().Name + " error while creating the export file.");
                buffer.AppendLine();
                buffer.AppendLine("Message: " + e.Message);
                buffer.AppendLine();
                buffer.AppendLine("Trace: " + e.StackTrace);

                LabelTitle.Text = "Error during export";
                MemoEditSummary.Text = buffer.ToString();

                backAction = SelectExportRulesFile;
                ButtonBack.Enabled = true;
            }
        }

        /// <summary>
        /// Writes one record per checked rule: a blank line, a '#' label "category - rule", then
        /// the signature line. Each record stands alone, so import can accept some rules and skip
        /// others. For example, two checked rules under one category give the header plus two
        /// three-line records.
        /// </summary>
        private string CreateRuleExportContent()
        {
            var buffer = new StringBuilder();

            AppendHeader(buffer, "Profile Rules");

            foreach (var node in tlObjects.GetAllCheckedNodes().Where(node => node.ParentNode != null))
            {
                // The parent's Item array holds the tab at index 0. Its type name becomes Source,
                // which is what import matches tabs against.
                var source = (ProfileTabControl)((object[])node.ParentNode[0])[0];
                var content = new RuleExportContent()
                {
                    Version = 6,
                    Text = string.Format("{0}", node[1]),
                    Source = source.GetType().Name,
                    Type = node[0].GetType(),
                    Content = JsonConvert.SerializeObject(node[0])
                };

                buffer.AppendLine();
                buffer.AppendLine(string.Format("# {0} - {1}", node.ParentNode[1], node[1]));
                buffer.AppendLine(ContentHelper.CreateContent(RuleSignature, content));
            }

            return buffer.ToString();
        }

        /// <summary>
        /// The file is opened and parsed before any selection is shown. A file with no usable page
        /// record leaves the wizard on the task page with an error box, worded by whether a profile
        /// version newer than the current one was seen.
        /// </summary>
        private void SelectImportPages()
        {
            OpenImportDialog.Title = "Select a file to import profile pages from";
            if (OpenImportDialog.ShowDialog(this) == DialogResult.OK)
            {
                if (TryLoadFileAsPages(OpenImportDialog.FileName, out var data, out var badVersion))
                {
                    SelectImportPagesContent();
                }
                else
                {
                    var text = string.Empty;

                    if (badVersion)
                    {
                        text = "The selected export file contains profile data created with a newer version of the editor and cannot be imported";
                    }
                    else
                    {
                        text = "The selected export file does not contain any profile pages that can be imported";
                    }

                    XtraMessageBox.Show(text, "Profile Editor", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
        }

        /// <summary>
        /// Shows the nodes TryLoadFileAsPages built and adds none itself, so Back from the summary
        /// returns here with the tree and its checks intact.
        /// </summary>
        private void SelectImportPagesContent()
        {
            backAction = SelectTasksPage;
            nextAction = SelectImportPagesSummary;
            nextValidator = () => tlObjects.GetAllCheckedNodes().Count > 0;

            LabelTitle.Text = "Select the profile pages to import";
            LabelTypeDescription.Text = "Select one or more pages to import into the current profile";

            tlObjects.ExpandAll();

            ButtonBack.Enabled = true;
            ButtonNext.Enabled = nextValidator();

            PanelStart.Visible = false;
            PanelSelectType.Visible = true;
            PanelComment.Visible = false;
            PanelSummary.Visible = false;
        }

        /// <summary>
        /// Builds the review text from the checked pages; Next goes through a confirmation box
        /// rather than importing directly.
        /// </summary>
        private void SelectImportPagesSummary()
        {
            var buffer = new StringBuilder();

            buffer.AppendLine("The following profile pages will be imported:");
            foreach (var node in tlObjects.GetAllCheckedNodes())
            {
                buffer.AppendLine(string.Format("\t{0}", node[1]));
            }

            buffer.AppendLine();
            buffer.AppendLine("Data will be imported from the file:");
            buffer.AppendLine("\t\"" + OpenImportDialog.FileName + "\"");

            buffer.AppendLine();
            buffer.AppendLine("WARNING: This import will overwrite data in the current profile and cannot be undone.");

            backAction = SelectImportPagesContent;
            nextAction = ConfirmBeforeImportPages;
            nextValidator = null;

            LabelTitle.Text = "Review actions before import";
            MemoEditSummary.Text = buffer.ToString();

            ButtonBack.Enabled = true;
            ButtonNext.Enabled = true;

            PanelStart.Visible = false;
            PanelSelectType.Visible = false;
            PanelComment.Visible = false;
            PanelSummary.Visible = true;
        }

        /// <summary>
        /// Answering No leaves the review panel and its delegates unchanged, so the user can go
        /// Back or press Next again.
        /// </summary>
        private void ConfirmBeforeImportPages()
        {
            var buffer = new StringBuilder();

            buffer.Append("Warning - you are about to import new profile pages and this will overwrite data in the current profile.");
            buffer.AppendLine(" The import cannot be undone when it is completed.");
            buffer.AppendLine();
            buffer.AppendLine("Click 'Yes' to continue with the import.");

            if (DialogResult.Yes == XtraMessageBox.Show(buffer.ToString(), "Profile Editor", MessageBoxButtons.YesNo, MessageBoxIcon.Warning))
            {
                ImportPagesIntoCurrentProfile();
            }
        }

        /// <summary>
        /// Makes two passes over the checked nodes. First every affected tab saves its current
        /// state into one backup profile, then each tab loads the profile carried in its node. An
        /// exception in either pass jumps to the catch, which reloads the backup into all checked
        /// tabs, including any not yet changed. "Removing backup pages" is only a log line; the
        /// backup is a local object.
        /// </summary>
        private void ImportPagesIntoCurrentProfile()
        {
            backAction = null;
            nextAction = null;
            nextValidator = null;

            LabelTitle.Text = "Importing profile pages...";

            ButtonBack.Enabled = false;
            ButtonNext.Enabled = false;

            this.Update();

            var backupProfile = new TKProfile();
            var buffer = new StringBuilder();

            try
            {
                buffer.AppendLine("Creating backup of current profile pages");
                foreach (var node in tlObjects.GetAllCheckedNodes())
                {
                    // Import page nodes carry an array of the target tab and the deserialized file
                    // profile; index 0 is the tab.
                    var item = (ProfileTabControl)((object[])node[0])[0];

                    buffer.AppendLine(string.Format("\tSaving {0}", node[1]));

                    item.SaveProfile(backupProfile);
                }

                buffer.AppendLine();
                buffer.AppendLine("Importing new profile pages");
                foreach (var node in tlObjects.GetAllCheckedNodes())
                {
                    var item = (ProfileTabControl)((object[])node[0])[0];
                    // Index 1 is the same profile object for every page node, since it is built
                    // once per record.
                    var partProfile = (TKProfile)((object[])node[0])[1];

                    buffer.AppendLine(string.Format("\tImporting {0}", node[1]));

                    item.LoadProfile(partProfile);
                }

                buffer.AppendLine();
                buffer.Append("Removing backup pages");

                CompleteImport("Profile pages", buffer);
            }
            catch (Exception e)
            {
                // A separator is drawn only when the log already has lines, so the error section
                // stands apart from the steps that did run.
                if (buffer.Length > 0)
                {
                    buffer.AppendLine();
                    buffer.AppendLine(new string('_', 50));
                    buffer.AppendLine();
                }

                buffer.AppendLine("There was a " + e.GetType().Name + " error while importing the profile pages - all actions will be undone.");

                buffer.AppendLine("Restoring backup profile pages");
                foreach (var node in tlObjects.GetAllCheckedNodes())
                {
                    var item = (ProfileTabControl)((object[])node[0])[0];

                    buffer.AppendLine(string.Format("\tRestoring {0}", node[1]));

                    item.LoadProfile(backupProfile);
                }

                buffer.AppendLine();
                buffer.AppendLine("Message: " + e.Message);
                buffer.AppendLine();
                buffer.AppendLine("Trace: " + e.StackTrace);

                LabelTitle.Text = "Error during import";
                MemoEditSummary.Text = buffer.ToString();

                // Back returns to the review panel. Next stays disabled because nextAction was
                // cleared at the start.
                backAction = SelectImportPagesSummary;
                ButtonBack.Enabled = true;
            }
        }

        /// <summary>
        /// Scans trimmed lines that start with "TSProfile:" and that ContentHelper can parse, and
        /// stops at the first record matching at least one tab by type name. A record with a
        /// profile version above the current one sets badVersion, but scanning goes on, so a later
        /// usable record still returns true. The tree is cleared first and stays empty on failure.
        /// </summary>
        private bool TryLoadFileAsPages(string filename, out PageExportContent data, out bool badVersion)
        {
            var pagesInExport = false;
            data = null;
            badVersion = false;

            tlObjects.ClearNodes();

            if (File.Exists(filename))
            {
                var lines = File.ReadAllLines(filename, Encoding.UTF8);

                foreach (var l in lines)
                {
                    var line = l.Trim();

                    if (line.StartsWith("TSProfile:") && ContentHelper.TryGetData(ProfileSignature, line, out data))
                    {
                        // A null result, as for JSON text "null", adds no nodes and does not set
                        // badVersion.
                        var inputProfile = JsonConvert.DeserializeObject<TKProfile>(data.Content);

                        if (inputProfile != null)
                        {
                            if (inputProfile.ProfileVersion <= TKProfile.CurrentProfileVersion)
                            {
                                foreach (var item in profileTabsDictionary)
                                {
                                    // Only tabs named in the record's Pages get a node, and each
                                    // node points at the shared profile.
                                    if (data.Pages.Contains(item.Key.GetType().Name))
                                    {
                                        tlObjects.Nodes.Add(new object[] { new object[] { item.Key, inputProfile }, item.Value });
                                        pagesInExport = true;
                                    }
                                }
                            }
                            else
                            {
                                badVersion = true;
                            }
                        }

                        if (pagesInExport)
                        {
                            break;
                        }
                    }
                }
            }

            return pagesInExport;
        }

        /// <summary>
        /// Same flow as page import, but rule files are parsed in full before the tree is built.
        /// </summary>
        private void SelectImportRules()
        {
            OpenImportDialog.Title = "Select a file to import rules from";
            if (OpenImportDialog.ShowDialog(this) == DialogResult.OK)
            {
                if (TryLoadFileAsRules(OpenImportDialog.FileName, out var badVersion))
                {
                    SelectImportRulesContent();
                }
                else
                {
                    var text = string.Empty;

                    if (badVersion)
                    {
                        text = "The selected export file contains rules created with a newer version of the editor and cannot be imported";
                    }
                    else
                    {
                        text = "The selected export file does not contain any rules that can be imported";
                    }

                    XtraMessageBox.Show(text, "Profile Editor", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
        }

        private void SelectImportRulesContent()
        {
            // Back goes to the task page; Back from the rule summary returns here with the loaded
            // tree intact.
            backAction = SelectTasksPage;
            nextAction = SelectImportRulesSummary;
            nextValidator = () => tlObjects.GetAllCheckedNodes().Where(node => node.ParentNode != null).Count() > 0;

            LabelTitle.Text = "Select the rules to import";
            LabelTypeDescription.Text = "Select one or more rules to import into the current profile";

            tlObjects.ExpandAll();

            ButtonBack.Enabled = true;
            ButtonNext.Enabled = nextValidator();

            PanelStart.Visible = false;
            PanelSelectType.Visible = true;
            PanelComment.Visible = false;
            PanelSummary.Visible = false;
        }

        private void SelectImportRulesSummary()
        {
            var buffer = new StringBuilder();

            buffer.AppendLine("The following rules will be imported:");
            foreach (var node in tlObjects.GetAllCheckedNodes().Where(node => node.ParentNode != null))
            {
                buffer.AppendLine(string.Format("\t{0} - {1}", node.ParentNode[1], node[1]));
            }

            buffer.AppendLine();
            buffer.AppendLine("Data will be imported from the file:");
            buffer.AppendLine("\t\"" + OpenImportDialog.FileName + "\"");

            backAction = SelectImportRulesContent;
            // Unlike page import, Next here applies the rules straight away, with no confirmation
            // box.
            nextAction = ImportRulesIntoCurrentProfile;
            nextValidator = null;

            LabelTitle.Text = "Review actions before import";
            MemoEditSummary.Text = buffer.ToString();

            ButtonBack.Enabled = true;
            ButtonNext.Enabled = true;

            PanelStart.Visible = false;
            PanelSelectType.Visible = false;
            PanelComment.Visible = false;
            PanelSummary.Visible = true;
        }

        /// <summary>
        /// Each tab owning at least one checked rule is backed up once. Each checked rule is then
        /// deserialized and passed to its tab's TryImportItem, which reports the name it was added
        /// under. A rule that fails to deserialize or import only writes an error line. Rollback
        /// runs only when an exception escapes, and then reloads just the tabs in backupProfiles.
        /// </summary>
        private void ImportRulesIntoCurrentProfile()
        {
            backAction = null;
            nextAction = null;
            nextValidator = null;

            LabelTitle.Text = "Importing rules...";

            ButtonBack.Enabled = false;
            ButtonNext.Enabled = false;

            this.Update();

            var backupProfile = new TKProfile();
            var backupProfiles = new Dictionary<ProfileTabControl, string>();
            var buffer = new StringBuilder();

            try
            {
                buffer.AppendLine("Creating backup of current rules");
                foreach (var node in tlObjects.GetAllCheckedNodes().Where(node => node.ParentNode != null))
                {
                    var item = (ProfileTabControl)((object[])node.ParentNode[0])[0];

                    // Several rules can share a tab, so the dictionary stops a tab from being
                    // saved twice and also lists the tabs to restore.
                    if (!backupProfiles.ContainsKey(item))
                    {
                        buffer.AppendLine(string.Format("\tSaving {0}", node.ParentNode[1]));

                        item.SaveProfile(backupProfile);
                        backupProfiles.Add(item, string.Format("{0}", node.ParentNode[1]));
                    }
                }

                buffer.AppendLine();
                buffer.AppendLine("Importing new rules");
                foreach (var node in tlObjects.GetAllCheckedNodes().Where(node => node.ParentNode != null))
                {
                    buffer.AppendLine(string.Format("\tImporting {0} - {1}", node.ParentNode[1], node[1]));

                    // On this flow a child's Item is the RuleExportContent read from the file, not
                    // a live rule object.
                    var itemContent = (RuleExportContent)node[0];

                    // The stored Type selects the concrete class, so the JSON becomes the same
                    // kind of object the export serialized.
                    var rule = JsonConvert.DeserializeObject(itemContent.Content, itemContent.Type);
                    if (rule != null)
                    {
                        var item = (ProfileTabControl)((object[])node.ParentNode[0])[0];

                        if (item.TryImportItem(rule, out var addedName))
                        {
                            buffer.AppendLine("\tImported as " + addedName);
                        }
                        else
                        {
                            buffer.AppendLine("\tError: Failed to import rule");
                        }
                    }
                    else
                    {
                        buffer.AppendLine("\tError: Failed loading rule to import");
                    }
                }

                buffer.AppendLine();
                buffer.Append("Removing backup rules");

                CompleteImport("Profile rules", buffer);
            }
            catch (Exception e)
            {
                if (buffer.Length > 0)
                {
                    buffer.AppendLine();
                    buffer.AppendLine(new string('_', 50));
                    buffer.AppendLine();
                }

                buffer.AppendLine("There was a " + e.GetType().Name + " error while importing the rules - all actions will be undone.");

                buffer.AppendLine("Restoring backup rules");
                foreach (var item in backupProfiles)
                {
                    buffer.AppendLine("\tRestoring " + item.Value);

                    item.Key.LoadProfile(backupProfile);
                }

                buffer.AppendLine();
                buffer.AppendLine("Message: " + e.Message);
                buffer.AppendLine();
                buffer.AppendLine("Trace: " + e.StackTrace);

                LabelTitle.Text = "Error during import";
                MemoEditSummary.Text = buffer.ToString();

                backAction = SelectImportRulesSummary;
                ButtonBack.Enabled = true;
            }
        }

        /// <summary>
        /// Collects every parseable "TSRule:" line first, then walks the tabs and their exportable
        /// types. A record is placed only when its Source equals the tab's type name and its Type
        /// equals one of that tab's exportable types. A record with Version above 6 sets badVersion
        /// without blocking the others, so a mixed file still returns true.
        /// </summary>
        private bool TryLoadFileAsRules(string filename, out bool badVersion)
        {
            var rulesInExport = false;
            badVersion = false;

            tlObjects.ClearNodes();

            if (File.Exists(filename))
            {
                var exportedRules = new Dictionary<string, TreeListNode>();
                var fileRules = new List<RuleExportContent>();

                var lines = File.ReadAllLines(filename, Encoding.UTF8);

                foreach (var l in lines)
                {
                    var line = l.Trim();

                    if (line.StartsWith("TSRule:") && ContentHelper.TryGetData(RuleSignature, line, out RuleExportContent content))
                    {
                        fileRules.Add(content);
                    }
                }

                foreach (var item in profileTabsDictionary)
                {
                    var itemRules = fileRules.Where(fileItem => fileItem.Source.Equals(item.Key.GetType().Name));
                    if (itemRules != null)
                    {
                        foreach (var itemTypes in item.Key.GetExportableItemTypes())
                        {
                            foreach (var fileItem in itemRules.Where(fileItem => fileItem.Type == itemTypes.Item1))
                            {
                                if (fileItem.Version <= 6)
                                {
                                    TreeListNode parent = null;

                                    // Parents are keyed by Source alone, so every accepted rule
                                    // from one tab lands under the first parent made for it, which
                                    // is labelled with the first matching type's name.
                                    if (exportedRules.ContainsKey(fileItem.Source))
                                    {
                                        parent = exportedRules[fileItem.Source];
                                    }
                                    else
                                    {
                                        parent = tlObjects.Nodes.Add(new object[] { new object[] { item.Key, itemTypes.Item1 }, itemTypes.Item2 });
                                        exportedRules.Add(fileItem.Source, parent);
                                    }

                                    // A child's Item is the whole record, which
                                    // ImportRulesIntoCurrentProfile later casts back to
                                    // RuleExportContent.
                                    parent.Nodes.Add(new object[] { fileItem, fileItem.Text });
                                    rulesInExport = true;
                                }
                                else
                                {
                                    badVersion = true;
                                }
                            }
                        }
                    }
                }
            }

            return rulesInExport;
        }
        #region Component Designer

        private System.ComponentModel.IContainer components;

        /// <summary>
        /// Also the form's CancelButton, with DialogResult.Cancel, so Escape triggers it as well.
        /// </summary>
        private SimpleButton ButtonCancel;
        private PanelControl PanelTop;
        private LabelControl LabelTitle;
        private SimpleButton ButtonNext;
        private SimpleButton ButtonBack;
        private PanelControl PanelMain;
        private PanelControl PanelStart;
        private SimpleButton ButtonTaskExportRule;
        private SimpleButton ButtonTaskExportPage;
        private SimpleButton ButtonTaskImportRule;
        private SimpleButton ButtonTaskImportPage;
        private PanelControl PanelSelectType;
        private PanelControl PanelSummary;
        /// <summary>
        /// Both file dialogs default to a .tstexport name and filter. The summary and import steps
        /// read OpenImportDialog.FileName again later, as the chosen path.
        /// </summary>
        private OpenFileDialog OpenImportDialog;
        private SaveFileDialog SaveExportDialog;
        private LabelControl LabelTypeDescription;
        /// <summary>
        /// The one selection tree shared by all four flows. Only the Name column is set visible,
        /// while Item holds the object for each flow. Recursive node checking is on, so checking a
        /// rule category also checks its rules.
        /// </summary>
        private DevExpress.XtraTreeList.TreeList tlObjects;
        private TreeListColumn tlcObject_Item;
        private TreeListColumn tlcObject_Name;
        /// <summary>
        /// Read-only memo reused for review text, completion logs and error reports.
        /// </summary>
        private MemoEdit MemoEditSummary;
        private HyperlinkLabelControl HyperLinkSelectAll;
        private PanelControl PanelComment;
        private LabelControl LabelComment;
        /// <summary>
        /// Free text typed on the comment step; AppendHeader copies its non-blank lines into the
        /// export header.
        /// </summary>
        private MemoEdit MemoEditComment;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // The designer container is disposed only on an explicit dispose, not on finalization.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.ButtonCancel = new DevExpress.XtraEditors.SimpleButton();
            this.PanelTop = new DevExpress.XtraEditors.PanelControl();
            this.LabelTitle = new DevExpress.XtraEditors.LabelControl();
            this.ButtonNext = new DevExpress.XtraEditors.SimpleButton();
            this.ButtonBack = new DevExpress.XtraEditors.SimpleButton();
            this.PanelMain = new DevExpress.XtraEditors.PanelControl();
            this.PanelSummary = new DevExpress.XtraEditors.PanelControl();
            this.MemoEditSummary = new DevExpress.XtraEditors.MemoEdit();
            this.PanelComment = new DevExpress.XtraEditors.PanelControl();
            this.LabelComment = new DevExpress.XtraEditors.LabelControl();
            this.MemoEditComment = new DevExpress.XtraEditors.MemoEdit();
            this.PanelSelectType = new DevExpress.XtraEditors.PanelControl();
            this.HyperLinkSelectAll = new DevExpress.XtraEditors.HyperlinkLabelControl();
            this.LabelTypeDescription = new DevExpress.XtraEditors.LabelControl();
            this.tlObjects = new DevExpress.XtraTreeList.TreeList();
            this.tlcObject_Item = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.tlcObject_Name = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.PanelStart = new DevExpress.XtraEditors.PanelControl();
            this.ButtonTaskExportRule = new DevExpress.XtraEditors.SimpleButton();
            this.ButtonTaskExportPage = new DevExpress.XtraEditors.SimpleButton();
            this.ButtonTaskImportRule = new DevExpress.XtraEditors.SimpleButton();
            this.ButtonTaskImportPage = new DevExpress.XtraEditors.SimpleButton();
            this.OpenImportDialog = new System.Windows.Forms.OpenFileDialog();
            this.SaveExportDialog = new System.Windows.Forms.SaveFileDialog();
            ((System.ComponentModel.ISupportInitialize)(this.PanelTop)).BeginInit();
            this.PanelTop.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.PanelMain)).BeginInit();
            this.PanelMain.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.PanelSummary)).BeginInit();
            this.PanelSummary.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.MemoEditSummary.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.PanelComment)).BeginInit();
            this.PanelComment.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.MemoEditComment.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.PanelSelectType)).BeginInit();
            this.PanelSelectType.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.tlObjects)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.PanelStart)).BeginInit();
            this.PanelStart.SuspendLayout();
            this.SuspendLayout();
            // 
            // ButtonCancel
            // 
            this.ButtonCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.ButtonCancel.Location = new System.Drawing.Point(590, 393);
            this.ButtonCancel.Name = "ButtonCancel";
            this.ButtonCancel.Size = new System.Drawing.Size(75, 23);
            this.ButtonCancel.TabIndex = 4;
            this.ButtonCancel.Text = "Cancel";
            this.ButtonCancel.Click += new System.EventHandler(this.ButtonCancel_Click);
            // 
            // PanelTop
            // 
            this.PanelTop.Controls.Add(this.LabelTitle);
            this.PanelTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.PanelTop.Location = new System.Drawing.Point(0, 0);
            this.PanelTop.Name = "PanelTop";
            this.PanelTop.Size = new System.Drawing.Size(677, 48);
            this.PanelTop.TabIndex = 0;
            // 
            // LabelTitle
            // 
            this.LabelTitle.Appearance.FontSizeDelta = 6;
            this.LabelTitle.Appearance.FontStyleDelta = System.Drawing.FontStyle.Bold;
            this.LabelTitle.Appearance.Options.UseFont = true;
            this.LabelTitle.Location = new System.Drawing.Point(12, 12);
            this.LabelTitle.Name = "LabelTitle";
            this.LabelTitle.Size = new System.Drawing.Size(315, 23);
            this.LabelTitle.TabIndex = 0;
            this.LabelTitle.Text = "Select an import or export task...";
            // 
            // ButtonNext
            // 
            this.ButtonNext.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.ButtonNext.Enabled = false;
            this.ButtonNext.Location = new System.Drawing.Point(499, 393);
            this.ButtonNext.Name = "ButtonNext";
            this.ButtonNext.Size = new System.Drawing.Size(75, 23);
            this.ButtonNext.TabIndex = 3;
            this.ButtonNext.Text = "&Next";
            this.ButtonNext.Click += new System.EventHandler(this.ButtonNext_Click);
            // 
            // ButtonBack
            // 
            this.ButtonBack.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.ButtonBack.Enabled = false;
            this.ButtonBack.Location = new System.Drawing.Point(418, 393);
            this.ButtonBack.Name = "ButtonBack";
            this.ButtonBack.Size = new System.Drawing.Size(75, 23);
            this.ButtonBack.TabIndex = 2;
            this.ButtonBack.Text = "&Back";
            this.ButtonBack.Click += new System.EventHandler(this.ButtonBack_Click);
            // 
            // PanelMain
            // 
            this.PanelMain.Controls.Add(this.PanelSummary);
            this.PanelMain.Controls.Add(this.PanelComment);
            this.PanelMain.Controls.Add(this.PanelSelectType);
            this.PanelMain.Controls.Add(this.PanelStart);
            this.PanelMain.Dock = System.Windows.Forms.DockStyle.Top;
            this.PanelMain.Location = new System.Drawing.Point(0, 48);
            this.PanelMain.Name = "PanelMain";
            this.PanelMain.Size = new System.Drawing.Size(677, 332);
            this.PanelMain.TabIndex = 1;
            // 
            // PanelSummary
            // 
            this.PanelSummary.Controls.Add(this.MemoEditSummary);
            this.PanelSummary.Dock = System.Windows.Forms.DockStyle.Fill;
            this.PanelSummary.Location = new System.Drawing.Point(2, 2);
            this.PanelSummary.Name = "PanelSummary";
            this.PanelSummary.Size = new System.Drawing.Size(673, 328);
            this.PanelSummary.TabIndex = 3;
            this.PanelSummary.Visible = false;
            // 
            // MemoEditSummary
            // 
            this.MemoEditSummary.Location = new System.Drawing.Point(50, 30);
            this.MemoEditSummary.Name = "MemoEditSummary";
            this.MemoEditSummary.Properties.AcceptsReturn = false;
            this.MemoEditSummary.Properties.ReadOnly = true;
            this.MemoEditSummary.Properties.UseReadOnlyAppearance = false;
            this.MemoEditSummary.Size = new System.Drawing.Size(573, 258);
            this.MemoEditSummary.TabIndex = 0;
            // 
            // PanelComment
            // 
            this.PanelComment.Controls.Add(this.LabelComment);
            this.PanelComment.Controls.Add(this.MemoEditComment);
            this.PanelComment.Dock = System.Windows.Forms.DockStyle.Fill;
            this.PanelComment.Location = new System.Drawing.Point(2, 2);
            this.PanelComment.Name = "PanelComment";
            this.PanelComment.Size = new System.Drawing.Size(673, 328);
            this.PanelComment.TabIndex = 2;
            this.PanelComment.Visible = false;
            // 
            // LabelComment
            // 
            this.LabelComment.AllowHtmlString = true;
            this.LabelComment.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.LabelComment.Appearance.FontSizeDelta = 1;
            this.LabelComment.Appearance.Options.UseFont = true;
            this.LabelComment.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.LabelComment.Location = new System.Drawing.Point(50, 18);
            this.LabelComment.Name = "LabelComment";
            this.LabelComment.Size = new System.Drawing.Size(573, 28);
            this.LabelComment.TabIndex = 0;
            this.LabelComment.Text = "If you want, you may enter some comments/description that will be written to the " +
    "export file for your reference purposes. This is optional and can be left blank.";
            // 
            // MemoEditComment
            // 
            this.MemoEditComment.Location = new System.Drawing.Point(50, 52);
            this.MemoEditComment.Name = "MemoEditComment";
            this.MemoEditComment.Properties.AcceptsTab = true;
            this.MemoEditComment.Properties.UseReadOnlyAppearance = false;
            this.MemoEditComment.Size = new System.Drawing.Size(573, 236);
            this.MemoEditComment.TabIndex = 1;
            // 
            // PanelSelectType
            // 
            this.PanelSelectType.Controls.Add(this.HyperLinkSelectAll);
            this.PanelSelectType.Controls.Add(this.LabelTypeDescription);
            this.PanelSelectType.Controls.Add(this.tlObjects);
            this.PanelSelectType.Dock = System.Windows.Forms.DockStyle.Fill;
            this.PanelSelectType.Location = new System.Drawing.Point(2, 2);
            this.PanelSelectType.Name = "PanelSelectType";
            this.PanelSelectType.Size = new System.Drawing.Size(673, 328);
            this.PanelSelectType.TabIndex = 1;
            this.PanelSelectType.Visible = false;
            // 
            // HyperLinkSelectAll
            // 
            this.HyperLinkSelectAll.Location = new System.Drawing.Point(50, 294);
            this.HyperLinkSelectAll.Name = "HyperLinkSelectAll";
            this.HyperLinkSelectAll.Size = new System.Drawing.Size(43, 13);
            this.HyperLinkSelectAll.TabIndex = 2;
            this.HyperLinkSelectAll.Text = "Select All";
            this.HyperLinkSelectAll.Click += new System.EventHandler(this.HyperLinkSelectAll_Click);
            // 
            // LabelTypeDescription
            // 
            this.LabelTypeDescription.AllowHtmlString = true;
            this.LabelTypeDescription.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.LabelTypeDescription.Appearance.FontSizeDelta = 1;
            this.LabelTypeDescription.Appearance.Options.UseFont = true;
            this.LabelTypeDescription.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.LabelTypeDescription.Location = new System.Drawing.Point(50, 18);
            this.LabelTypeDescription.Name = "LabelTypeDescription";
            this.LabelTypeDescription.Size = new System.Drawing.Size(573, 14);
            this.LabelTypeDescription.TabIndex = 0;
            this.LabelTypeDescription.Text = "Select one or more pages to import into the current profile:";
            // 
            // tlObjects
            // 
            this.tlObjects.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tlObjects.Columns.AddRange(new DevExpress.XtraTreeList.Columns.TreeListColumn[] {
            this.tlcObject_Item,
            this.tlcObject_Name});
            this.tlObjects.CustomizationFormBounds = new System.Drawing.Rectangle(406, 570, 260, 232);
            this.tlObjects.Location = new System.Drawing.Point(50, 38);
            this.tlObjects.Name = "tlObjects";
            this.tlObjects.OptionsBehavior.AllowRecursiveNodeChecking = true;
            this.tlObjects.OptionsSelection.EnableAppearanceFocusedCell = false;
            this.tlObjects.OptionsSelection.EnableAppearanceHotTrackedRow = DevExpress.Utils.DefaultBoolean.False;
            this.tlObjects.OptionsSelection.KeepSelectedOnClick = false;
            this.tlObjects.OptionsView.CheckBoxStyle = DevExpress.XtraTreeList.DefaultNodeCheckBoxStyle.Check;
            this.tlObjects.OptionsView.ColumnHeaderAutoHeight = DevExpress.Utils.DefaultBoolean.False;
            this.tlObjects.OptionsView.FocusRectStyle = DevExpress.XtraTreeList.DrawFocusRectStyle.RowFullFocus;
            this.tlObjects.OptionsView.RootCheckBoxStyle = DevExpress.XtraTreeList.NodeCheckBoxStyle.Check;
            this.tlObjects.OptionsView.ShowColumns = false;
            this.tlObjects.OptionsView.ShowIndicator = false;
            this.tlObjects.OptionsView.ShowRoot = false;
            this.tlObjects.Size = new System.Drawing.Size(573, 250);
            this.tlObjects.TabIndex = 1;
            // 
            // tlcObject_Item
            // 
            this.tlcObject_Item.Caption = "Item";
            this.tlcObject_Item.FieldName = "Item";
            this.tlcObject_Item.Name = "tlcObject_Item";
            // 
            // tlcObject_Name
            // 
            this.tlcObject_Name.Caption = "Name";
            this.tlcObject_Name.FieldName = "Name";
            this.tlcObject_Name.Name = "tlcObject_Name";
            this.tlcObject_Name.OptionsColumn.AllowEdit = false;
            this.tlcObject_Name.OptionsColumn.AllowFocus = false;
            this.tlcObject_Name.OptionsColumn.AllowMove = false;
            this.tlcObject_Name.OptionsColumn.AllowMoveToCustomizationForm = false;
            this.tlcObject_Name.OptionsColumn.AllowSort = false;
            this.tlcObject_Name.OptionsColumn.ReadOnly = true;
            this.tlcObject_Name.Visible = true;
            this.tlcObject_Name.VisibleIndex = 0;
            this.tlcObject_Name.Width = 208;
            // 
            // PanelStart
            // 
            this.PanelStart.Controls.Add(this.ButtonTaskExportRule);
            this.PanelStart.Controls.Add(this.ButtonTaskExportPage);
            this.PanelStart.Controls.Add(this.ButtonTaskImportRule);
            this.PanelStart.Controls.Add(this.ButtonTaskImportPage);
            this.PanelStart.Dock = System.Windows.Forms.DockStyle.Fill;
            this.PanelStart.Location = new System.Drawing.Point(2, 2);
            this.PanelStart.Name = "PanelStart";
            this.PanelStart.Size = new System.Drawing.Size(673, 328);
            this.PanelStart.TabIndex = 0;
            this.PanelStart.Visible = false;
            // 
            // ButtonTaskExportRule
            // 
            this.ButtonTaskExportRule.AllowHtmlDraw = DevExpress.Utils.DefaultBoolean.True;
            this.ButtonTaskExportRule.Appearance.FontSizeDelta = 1;
            this.ButtonTaskExportRule.Appearance.Options.UseFont = true;
            this.ButtonTaskExportRule.Appearance.Options.UseImage = true;
            this.ButtonTaskExportRule.Appearance.Options.UseTextOptions = true;
            this.ButtonTaskExportRule.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near;
            this.ButtonTaskExportRule.Cursor = System.Windows.Forms.Cursors.Hand;
            this.ButtonTaskExportRule.ImageOptions.Image = global::ThinKiosk.Configuration.Properties.Resources.profile_export_rule;
            this.ButtonTaskExportRule.ImageOptions.ImageToTextAlignment = DevExpress.XtraEditors.ImageAlignToText.LeftCenter;
            this.ButtonTaskExportRule.ImageOptions.ImageToTextIndent = 10;
            this.ButtonTaskExportRule.Location = new System.Drawing.Point(120, 228);
            this.ButtonTaskExportRule.Name = "ButtonTaskExportRule";
            this.ButtonTaskExportRule.PaintStyle = DevExpress.XtraEditors.Controls.PaintStyles.Light;
            this.ButtonTaskExportRule.Size = new System.Drawing.Size(420, 60);
            this.ButtonTaskExportRule.TabIndex = 3;
            this.ButtonTaskExportRule.Text = "<b>Export Rules To File</b><p/>Export one or more rules to a new export file";
            this.ButtonTaskExportRule.Click += new System.EventHandler(this.ButtonTaskExportRule_Click);
            // 
            // ButtonTaskExportPage
            // 
            this.ButtonTaskExportPage.AllowHtmlDraw = DevExpress.Utils.DefaultBoolean.True;
            this.ButtonTaskExportPage.Appearance.FontSizeDelta = 1;
            this.ButtonTaskExportPage.Appearance.Options.UseFont = true;
            this.ButtonTaskExportPage.Appearance.Options.UseImage = true;
            this.ButtonTaskExportPage.Appearance.Options.UseTextOptions = true;
            this.ButtonTaskExportPage.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near;
            this.ButtonTaskExportPage.Cursor = System.Windows.Forms.Cursors.Hand;
            this.ButtonTaskExportPage.ImageOptions.Image = global::ThinKiosk.Configuration.Properties.Resources.profile_export_page;
            this.ButtonTaskExportPage.ImageOptions.ImageToTextAlignment = DevExpress.XtraEditors.ImageAlignToText.LeftCenter;
            this.ButtonTaskExportPage.ImageOptions.ImageToTextIndent = 10;
            this.ButtonTaskExportPage.Location = new System.Drawing.Point(120, 162);
            this.ButtonTaskExportPage.Name = "ButtonTaskExportPage";
            this.ButtonTaskExportPage.PaintStyle = DevExpress.XtraEditors.Controls.PaintStyles.Light;
            this.ButtonTaskExportPage.Size = new System.Drawing.Size(420, 60);
            this.ButtonTaskExportPage.TabIndex = 2;
            this.ButtonTaskExportPage.Text = "<b>Export Pages To File</b><p/>Export one or more profile pages to a new export f" +
    "ile";
            this.ButtonTaskExportPage.Click += new System.EventHandler(this.ButtonTaskExportPage_Click);
            // 
            // ButtonTaskImportRule
            // 
            this.ButtonTaskImportRule.AllowHtmlDraw = DevExpress.Utils.DefaultBoolean.True;
            this.ButtonTaskImportRule.Appearance.FontSizeDelta = 1;
            this.ButtonTaskImportRule.Appearance.Options.UseFont = true;
            this.ButtonTaskImportRule.Appearance.Options.UseImage = true;
            this.ButtonTaskImportRule.Appearance.Options.UseTextOptions = true;
            this.ButtonTaskImportRule.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near;
            this.ButtonTaskImportRule.Cursor = System.Windows.Forms.Cursors.Hand;
            this.ButtonTaskImportRule.ImageOptions.Image = global::ThinKiosk.Configuration.Properties.Resources.profile_import_rule;
            this.ButtonTaskImportRule.ImageOptions.ImageToTextAlignment = DevExpress.XtraEditors.ImageAlignToText.LeftCenter;
            this.ButtonTaskImportRule.ImageOptions.ImageToTextIndent = 10;
            this.ButtonTaskImportRule.Location = new System.Drawing.Point(120, 96);
            this.ButtonTaskImportRule.Name = "ButtonTaskImportRule";
            this.ButtonTaskImportRule.PaintStyle = DevExpress.XtraEditors.Controls.PaintStyles.Light;
            this.ButtonTaskImportRule.Size = new System.Drawing.Size(420, 60);
            this.ButtonTaskImportRule.TabIndex = 1;
            this.ButtonTaskImportRule.Text = "<b>Import Rules From File</b><p/>Import one or more rules from an export file";
            this.ButtonTaskImportRule.Click += new System.EventHandler(this.ButtonTaskImportRule_Click);
            // 
            // ButtonTaskImportPage
            // 
            this.ButtonTaskImportPage.AllowHtmlDraw = DevExpress.Utils.DefaultBoolean.True;
            this.ButtonTaskImportPage.Appearance.FontSizeDelta = 1;
            this.ButtonTaskImportPage.Appearance.Options.UseFont = true;
            this.ButtonTaskImportPage.Appearance.Options.UseImage = true;
            this.ButtonTaskImportPage.Appearance.Options.UseTextOptions = true;
            this.ButtonTaskImportPage.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near;
            this.ButtonTaskImportPage.Cursor = System.Windows.Forms.Cursors.Hand;
            this.ButtonTaskImportPage.ImageOptions.Image = global::ThinKiosk.Configuration.Properties.Resources.profile_import_page;
            this.ButtonTaskImportPage.ImageOptions.ImageToTextAlignment = DevExpress.XtraEditors.ImageAlignToText.LeftCenter;
            this.ButtonTaskImportPage.ImageOptions.ImageToTextIndent = 10;
            this.ButtonTaskImportPage.Location = new System.Drawing.Point(120, 30);
            this.ButtonTaskImportPage.Name = "ButtonTaskImportPage";
            this.ButtonTaskImportPage.PaintStyle = DevExpress.XtraEditors.Controls.PaintStyles.Light;
            this.ButtonTaskImportPage.Size = new System.Drawing.Size(420, 60);
            this.ButtonTaskImportPage.TabIndex = 0;
            this.ButtonTaskImportPage.Text = "<b>Import Pages From File</b><p/>Import one or more profile pages from an export " +
    "file";
            this.ButtonTaskImportPage.Click += new System.EventHandler(this.ButtonTaskImportPage_Click);
            // 
            // OpenImportDialog
            // 
            this.OpenImportDialog.FileName = "Profile Export.tstexport";
            this.OpenImportDialog.Filter = "PrileRex Export Files|*.tstexport";
            this.OpenImportDialog.SupportMultiDottedExtensions = true;
            // 
            // SaveExportDialog
            // 
            this.SaveExportDialog.FileName = "Profile Export.tstexport";
            this.SaveExportDialog.Filter = "PrileRex Export Files|*.tstexport";
            this.SaveExportDialog.SupportMultiDottedExtensions = true;
            // 
            // ImportExportWizard
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.ButtonCancel;
            this.ClientSize = new System.Drawing.Size(677, 428);
            this.Controls.Add(this.ButtonCancel);
            this.Controls.Add(this.ButtonNext);
            this.Controls.Add(this.ButtonBack);
            this.Controls.Add(this.PanelMain);
            this.Controls.Add(this.PanelTop);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ImportExportWizard";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Import/Export Wizard";
            ((System.ComponentModel.ISupportInitialize)(this.PanelTop)).EndInit();
            this.PanelTop.ResumeLayout(false);
            this.PanelTop.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.PanelMain)).EndInit();
            this.PanelMain.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.PanelSummary)).EndInit();
            this.PanelSummary.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.MemoEditSummary.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.PanelComment)).EndInit();
            this.PanelComment.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.MemoEditComment.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.PanelSelectType)).EndInit();
            this.PanelSelectType.ResumeLayout(false);
            this.PanelSelectType.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.tlObjects)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.PanelStart)).EndInit();
            this.PanelStart.ResumeLayout(false);
            this.ResumeLayout(false);

        }
        #endregion
    }
}
