using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using DevExpress.XtraTreeList;
using DevExpress.XtraTreeList.Nodes;
using Newtonsoft.Json;
using PrileRex.Core.DecisionEngine.Configuration;
using PrileRex.Core.Products;
using PrileRex.ExecutionProtection.AEP.Configuration;
using PrileRex.Management.Interface;
using ThinKiosk.Configuration;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Controls.Preview;
using ThinKiosk.Configuration.Dialogs;
using ThinKiosk.Configuration.Profile;
using ThinKiosk.Configuration.ProfileTabs;
using ThinKiosk.EditorClient;
using Xunit;

namespace ThinKiosk.Tests.Editor
{
    // WinForms under Mono: the editor's windows are not shown while other tests run theirs.
    [CollectionDefinition("Editor", DisableParallelization = true)]
    public class EditorCollection { }

    // The editor's jobs as its host drives them: the pages are built when the control loads, so each test shows it.
    [Collection("Editor")]
    public class EditorTests
    {
        // The product the shell sets before it opens the editor; some pages read it rather than the editor's.
        public EditorTests() => ProductManager.SetProduct(ProductType.ThinKiosk);

        static TKProfile Saveable()
        {
            var profile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk);
            profile.Administration.UnlockPassword = "unlock-hash";
            profile.ThinKiosk.KioskBar.TimeFormat = Clock.Hidden; // one clock, so saving raises no conflict dialog
            return profile;
        }

        static void Shown(Control control, Action action)
        {
            using (var form = new Form())
            {
                form.Controls.Add(control);
                form.Show();
                action();
            }
        }

        static T Find<T>(Control parent, string name) where T : Control => (T)parent.Controls.Find(name, true).First();

        static object Call(object target, string method, params object[] args) =>
            target.GetType().GetMethod(method, BindingFlags.NonPublic | BindingFlags.Instance, null, args.Select(a => a.GetType()).ToArray(), null).Invoke(target, args);

        [Fact]
        public void ProfileFileEditedInTheHostFormReopensWithTheSameValues()
        {
            var file = Path.GetTempFileName();
            File.WriteAllText(file, JsonConvert.SerializeObject(new DeviceProfile { ProfileName = "Kiosk A", ProfileRevision = 3, ProfileData = TKProfile.Export(Saveable()) }));
            using (var host = new frmMain(file))
            {
                host.Show();
                Find<CheckEdit>(host, "ceUseEmergencyShell").Checked = true;
                Find<CheckEdit>(host, "ceCustomTitle").Checked = true;
                Find<TextEdit>(host, "teCustomTitle").Text = "Front desk";
                // saved by the Save button's mnemonic, Alt+S
                Assert.True((bool)typeof(Control).GetMethod("ProcessMnemonic", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(host, new object[] { 's' }));
                Assert.True(host.ProfileSaved);
            }

            using (var host = new frmMain(file))
            {
                host.Show();
                Assert.True(Find<CheckEdit>(host, "ceUseEmergencyShell").Checked);
                Assert.Equal("Front desk", Find<TextEdit>(host, "teCustomTitle").Text);
            }

            var saved = JsonConvert.DeserializeObject<DeviceProfile>(File.ReadAllText(file));
            Assert.Equal("Kiosk A", saved.ProfileName);
            Assert.Equal("unlock-hash", TKProfile.Import(saved.ProfileData, ProductType.ThinKiosk).Administration.UnlockPassword);
        }

        // A page clicked first in the tree is laid out as it is when its container was shown before it.
        [Fact]
        public void PageOpenedFirstFromTheTreeIsLaidOutAsWhenOpenedAfterAnother()
        {
            string Layout(Control c) => string.Join(";", c.Controls.Cast<Control>().Select(k => k.Name + k.Bounds + "[" + Layout(k) + "]"));
            TreeListNode Node(TreeListNodes nodes, string text) =>
                nodes.Cast<TreeListNode>().Select(n => (string)n[0] == text ? n : Node(n.Nodes, text)).FirstOrDefault(n => n != null);
            string Opened(params string[] pages)
            {
                using (var host = new frmMain(Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".json")))
                {
                    host.Show();
                    var tree = Find<TreeList>(host, "tlNavigation");
                    foreach (var page in pages) { tree.FocusedNode = Node(tree.Nodes, page); Application.DoEvents(); }
                    return Layout((Control)tree.FocusedNode[1]);
                }
            }
            Assert.Equal(Opened("Appearance", "KioskBar"), Opened("KioskBar"));
            Assert.Equal(Opened("End Point Security", "Application Execution Prevention"), Opened("Application Execution Prevention"));
        }

        [Fact]
        public void NewProfileIsRefusedUntilItsUnlockPasswordIsSet()
        {
            var editor = new ProfileEditor(ProductType.ThinKiosk);
            Shown(editor, () =>
            {
                editor.NewProfile("New");
                Assert.Contains("unlock password", Assert.Throws<Exception>(() => editor.SaveProfile()).Message);

                editor.LoadProfile("Loaded", 1, "notes", TKProfile.Export(Saveable()));
                Assert.Equal("unlock-hash", TKProfile.Import(editor.SaveProfile(), ProductType.ThinKiosk).Administration.UnlockPassword);
            });
        }

        [Fact]
        public void TwoPagesExportedToAFileImportIntoAFreshProfile()
        {
            var file = Path.GetTempFileName();
            var source = Saveable();
            source.Appearance.CustomTitle = new ValueBool<string>(true, "Exported title");
            source.ComputerSettings.LockScreen.Enabled = true;

            var editor = new ProfileEditor(ProductType.ThinKiosk);
            Shown(editor, () =>
            {
                editor.LoadProfile("Source", 1, "", TKProfile.Export(source));
                var wizard = new ImportExportWizard((Dictionary<ProfileTabControl, string>)Call(editor, "GetExportDictionary"));
                Call(wizard, "SelectExportPages", false);
                // The pages are picked by their check boxes, as the user clicks them; each tick re-checks Next.
                var boxes = (TreeView)Find<DevExpress.XtraTreeList.TreeList>(wizard, "tlObjects");
                Assert.True(boxes.CheckBoxes);
                Assert.False(Find<SimpleButton>(wizard, "ButtonNext").Enabled);
                foreach (TreeNode box in boxes.Nodes)
                    box.Checked = ((DevExpress.XtraTreeList.Nodes.TreeListNode)box.Tag)[0] is ThinKiosk.Configuration.ProfileTabs.Appearance || ((DevExpress.XtraTreeList.Nodes.TreeListNode)box.Tag)[0] is LockScreen;
                Assert.True(Find<SimpleButton>(wizard, "ButtonNext").Enabled);
                Call(wizard, "WriteExportPagesFile", file);
            });
            Assert.StartsWith("#", File.ReadAllText(file));

            editor = new ProfileEditor(ProductType.ThinKiosk);
            Shown(editor, () =>
            {
                editor.LoadProfile("Fresh", 1, "", TKProfile.Export(Saveable()));
                var wizard = new ImportExportWizard((Dictionary<ProfileTabControl, string>)Call(editor, "GetExportDictionary"));
                var args = new object[] { file, null, null };
                Assert.True((bool)wizard.GetType().GetMethod("TryLoadFileAsPages", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(wizard, args));
                var tree = Find<DevExpress.XtraTreeList.TreeList>(wizard, "tlObjects");
                Assert.Equal(2, tree.Nodes.Count);
                foreach (var node in tree.Nodes.Cast<DevExpress.XtraTreeList.Nodes.TreeListNode>())
                    tree.SetNodeCheckState(node, CheckState.Checked);
                Call(wizard, "ImportPagesIntoCurrentProfile");
                var imported = TKProfile.Import(editor.SaveProfile(), ProductType.ThinKiosk);
                Assert.Equal("Exported title", imported.Appearance.CustomTitle.Data);
                Assert.True(imported.ComputerSettings.LockScreen.Enabled);
            });
        }

        [Fact]
        public void ListItemsExportedAsRulesImportIntoAFreshProfile()
        {
            var file = Path.GetTempFileName();
            var source = Saveable();
            var app = new LocalApplication { Id = Guid.NewGuid(), Name = "Helper app", ApplicationPath = "app.exe" };
            source.ComputerSettings.AuthenticationSettings.Applications.Add(app);
            source.ComputerSettings.AuthenticationSettings.DisplayOrder.Add(app.Id);

            var editor = new ProfileEditor(ProductType.ThinKiosk);
            Shown(editor, () =>
            {
                editor.LoadProfile("Source", 1, "", TKProfile.Export(source));
                var wizard = new ImportExportWizard((Dictionary<ProfileTabControl, string>)Call(editor, "GetExportDictionary"));
                Call(wizard, "SelectExportRules", false);
                var tree = Find<DevExpress.XtraTreeList.TreeList>(wizard, "tlObjects");
                foreach (var node in tree.Nodes.Cast<DevExpress.XtraTreeList.Nodes.TreeListNode>().SelectMany(n => n.Nodes.Cast<DevExpress.XtraTreeList.Nodes.TreeListNode>()))
                    tree.SetNodeCheckState(node, CheckState.Checked);
                Call(wizard, "WriteExportRulesFile", file);
            });

            editor = new ProfileEditor(ProductType.ThinKiosk);
            Shown(editor, () =>
            {
                editor.LoadProfile("Fresh", 1, "", TKProfile.Export(Saveable()));
                var wizard = new ImportExportWizard((Dictionary<ProfileTabControl, string>)Call(editor, "GetExportDictionary"));
                Assert.True((bool)wizard.GetType().GetMethod("TryLoadFileAsRules", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(wizard, new object[] { file, null }));
                var tree = Find<DevExpress.XtraTreeList.TreeList>(wizard, "tlObjects");
                foreach (var node in tree.Nodes.Cast<DevExpress.XtraTreeList.Nodes.TreeListNode>().SelectMany(n => n.Nodes.Cast<DevExpress.XtraTreeList.Nodes.TreeListNode>()))
                    tree.SetNodeCheckState(node, CheckState.Checked);
                Call(wizard, "ImportRulesIntoCurrentProfile");
                var imported = TKProfile.Import(editor.SaveProfile(), ProductType.ThinKiosk);
                Assert.Equal("Helper app", imported.ComputerSettings.AuthenticationSettings.Applications.Single().Name);
            });
        }

        [Fact]
        public void ValidatorReportsAConflictThatItsFixClears()
        {
            var page = new LoginOptions(ProductType.ThinKiosk);
            var profile = Saveable();
            profile.Applications.LoginOptions.LogoffOnSessionLaunch = profile.Applications.LoginOptions.CloseSessionsOnLogoff = true;
            var action = page.GetProfileValidators().Single(a => a.Group == ValidationActionGroup.LoginOptionRules);
            Assert.True(action.Validator(profile));
            action.Action(profile);
            Assert.False(action.Validator(profile));
        }

        [Fact]
        public void RegistryValuesOfEveryTypeTheDialogWritesShowAndSave()
        {
            var page = new RegistryValues(ProductType.ThinKiosk);
            var profile = Saveable();
            profile.ComputerSettings.RegistrySettings.Add(new RegistryValue { Hive = RegistryValueHive.CurrentUser, Key = "Software\\K", ValueName = "D", ValueType = RegistryValueType.REG_DWORD, ValueData = "5" });
            profile.ComputerSettings.RegistrySettings.Add(new RegistryValue { Key = "Software\\K", ValueName = "M", ValueType = RegistryValueType.REG_MULTI_SZ, ValueData = "[\"a\",\"b\"]" });
            page.LoadProfile(profile);
            var list = Find<ListView>(page, "lvRegistryValues");
            Assert.Equal(new[] { "5", "a" }, list.Items.Cast<ListViewItem>().Select(i => i.SubItems[2].Text));
            Assert.StartsWith("HKEY_CURRENT_USER", list.Items[0].Text);
            var saved = new TKProfile();
            page.SaveProfile(saved);
            Assert.Equal("5", saved.ComputerSettings.RegistrySettings[0].ValueData);
        }

        // A search typed into the editor's box with the ThinKiosk page open highlights its matches there; clearing the box takes them away.
        [Fact]
        public void SearchTypedWithThePageOpenHighlightsItsMatches()
        {
            using (var host = new frmMain(Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".json")))
            {
                host.Show();
                var tree = Find<TreeList>(host, "tlNavigation");
                tree.FocusedNode = tree.Nodes.Cast<TreeListNode>().Single(n => (string)n[0] == "ThinKiosk");
                Application.DoEvents();
                var search = Find<SearchControl>(host, "searchControl1");
                search.Text = "password";
                for (var end = DateTime.Now.AddSeconds(5); tree.FindFilterText == "" && DateTime.Now < end;) Application.DoEvents(); // its find delay
                Assert.Equal(Color.Gold, Find<Label>(host, "Label4").BackColor);
                Assert.Equal(Color.Transparent, Find<Label>(host, "Label3").BackColor);
                Assert.Equal(SystemColors.Control, Find<TextEdit>(host, "teDeviceLoginPassword").BackColor);
                search.Text = "";
                for (var end = DateTime.Now.AddSeconds(5); tree.FindFilterText != "" && DateTime.Now < end;) Application.DoEvents();
                Assert.Equal(Color.Transparent, Find<Label>(host, "Label4").BackColor);
            }
        }

        [Fact]
        public void PastedItemGetsTheNextFreeCopyName()
        {
            var list = new ListView();
            list.Items.Add("Mail");
            list.Items.Add("MAIL (COPY 1)");
            Assert.Equal("Mail (Copy 2)", ClipboardMenuHelper.FindNextName("Mail", list.Items, i => $" (Copy {i})", (item, name) => item.Text.Equals(name, StringComparison.OrdinalIgnoreCase)));
        }

        [Fact]
        public void RulePreviewDrawsOneBoxPerAndGroup()
        {
            var conditions = new List<Condition<AEPConditionType>>
            {
                new Condition<AEPConditionType> { Type = AEPConditionType.ImageName, Data = "a.exe" },
                new Condition<AEPConditionType> { Type = AEPConditionType.ImageName, Data = "b.exe", Relationship = ConditionRelationship.And },
                new Condition<AEPConditionType> { Type = AEPConditionType.ImageName, Data = "c.exe", Relationship = ConditionRelationship.Or },
            };
            using (var preview = new GraphPreviewWindow<AEPConditionType>(new List<string> { "rule" }, new List<List<Condition<AEPConditionType>>> { conditions }, "Allow", "the program"))
            {
                var boxes = preview.Controls.Find("PanelPreview", true).Single().Controls.OfType<PreviewElementControl>().ToList();
                Assert.Equal(new[] { 1, 3 }, boxes.Select(b => b.Rows.Count));
                Assert.True(boxes[1].Height > boxes[0].Height);
            }
        }
    }
}
