/*
 * Hosts the profile-editing pages: a navigation tree on the left and a tab control with hidden
 * headers on the right. The Load handler builds every page through AddPage, which gives each
 * distinct page one tab and one entry in profilePages but may give it several tree nodes. Loading
 * applies product overrides to a profile and then has each page read it; saving has each page
 * write into a fresh profile, applies overrides, runs the pages' validators and throws
 * ProfileCancelException when no profile can be returned. Tree focus and page selection drive each
 * other, with ignoreNodeFocusFlag stopping the echo. profileDetailsPage and the pages exist only
 * after Load has run.
 */
#region Imports

using DevExpress.XtraTab;
using DevExpress.XtraTreeList;
using DevExpress.XtraTreeList.Nodes;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.ProfileTabs;
using PrileRex.Core.Products;
using PrileRex.Management.Common;
using ThinKiosk.Configuration.Dialogs;

#endregion

namespace ThinKiosk.Configuration
{
    public partial class ProfileEditor : XtraUserControl, IProfileEditor3
    {
        #region Constructor

        /// <summary>
        /// Chains to the main constructor with ProductManager.Product, so an editor made without
        /// arguments edits for the current product.
        /// </summary>
        public ProfileEditor()
            : this(ProductManager.Product)
        {
        }

        /// <summary>
        /// Created in ProfileEditor_Load, so it is null until then; NewProfile and the LoadProfile
        /// methods skip the name and revision fields in that case.
        /// </summary>
        private ProfileDetails profileDetailsPage;
        /// <summary>
        /// One entry per distinct page, in the order AddPage first saw it; this order drives
        /// loading, saving, validator collection and update broadcasts.
        /// </summary>
        private readonly List<ProfileTabControl> profilePages = new List<ProfileTabControl>();
        /// <summary>
        /// True only while OnPageSelectComplete moves tree focus, so
        /// tlNavigation_FocusedNodeChanged does not call SelectPage back on the page that raised
        /// the event.
        /// </summary>
        private bool ignoreNodeFocusFlag;

        public ProfileEditor(ProductType product)
        {
            InitializeComponent();

            ProductType = product;

            // Exposes this user control through the IProfileEditor3 interface so a host can place
            // it.
            Control = this;

            // Registers the %ENTERPRISE% macro; the pages' macros are expanded for ProductType at
            // the end of the Load handler.
            Macros.Add("%ENTERPRISE%", ProductType.Enterprise, "This is a ThinKiosk Enterprise feature.");
        }

        #endregion

        #region IProfileEditor

        #region Events

        public event EventHandler ConfigurationChanged;

        #endregion

        #region Properties

        public ProductType ProductType { get; set; }

        public bool ReadonlyProfileDetails { get; set; }

        /// <summary>
        /// Both accessors go straight to profileDetailsPage, so they can only be used after the
        /// Load handler has created it.
        /// </summary>
        public string ProfileDescription
        {
            get => profileDetailsPage.ProfileDescription;
            set => profileDetailsPage.ProfileDescription = value;
        }

        public bool LicensingRequired { get; set; }

        public Control Control { get; set; }

        public bool CanImportExport => true;

        #endregion

        #region Methods

        /// <summary>
        /// Starts from the default profile for ProductType, then resets the details to the given
        /// name, revision 0 and empty notes and description.
        /// </summary>
        public void NewProfile(string profileName)
        {
            var profile = Profile.TKProfile.CreateDefaultProfile(ProductType);

            ApplyProfile(profile);

            if (profileDetailsPage != null)
            {
                profileDetailsPage.ProfileName = profileName;
                profileDetailsPage.ProfileRevision = 0;
                profileDetailsPage.ProfileRevisionNotes = string.Empty;
                profileDetailsPage.ProfileDescription = string.Empty;
            }
        }


        /// <summary>
        /// Same as the five-argument overload with an empty description.
        /// </summary>
        public void LoadProfile(string profileName, int profileRevision, string revisionNotes, string profileData)
        {
            LoadProfile(profileName, profileRevision, revisionNotes, string.Empty, profileData);
        }

        public void LoadProfile(string profileName, int profileRevision, string revisionNotes, string profileDescription, string profileData)
        {
            // The profile is parsed for ProductType, and ApplyProfile then applies the overrides
            // and pushes it into every page before the details are set.
            var profile = Profile.TKProfile.Import(profileData, ProductType);

            ApplyProfile(profile);

            if (profileDetailsPage != null)
            {
                profileDetailsPage.ProfileName = profileName;
                profileDetailsPage.ProfileRevision = profileRevision;
                profileDetailsPage.ProfileRevisionNotes = revisionNotes;
                profileDetailsPage.ProfileDescription = profileDescription;
            }
        }

        /// <summary>
        /// Reads a JSON DeviceProfile; an empty or whitespace-only file leaves the editor as it is.
        /// Unlike LoadProfile, it also restores ProfileId and LicenseString.
        /// </summary>
        public void LoadProfileFromFile(string fileName)
        {
            var json = System.IO.File.ReadAllText(fileName);

            if (!string.IsNullOrWhiteSpace(json))
            {
                var dp = Newtonsoft.Json.JsonConvert.DeserializeObject<PrileRex.Management.Interface.DeviceProfile>(json);

                var profile = Profile.TKProfile.Import(dp.ProfileData, ProductType);

                ApplyProfile(profile);

                if (profileDetailsPage != null)
                {
                    profileDetailsPage.ProfileId = dp.ProfileId;
                    profileDetailsPage.LicenseString = dp.LicenseString;
                    profileDetailsPage.ProfileName = dp.ProfileName;
                    profileDetailsPage.ProfileRevision = dp.ProfileRevision;
                    profileDetailsPage.ProfileRevisionNotes = dp.RevisionNotes;
                    profileDetailsPage.ProfileDescription = dp.ProfileDescription;
                }

            }
        }

        /// <summary>
        /// RetrieveProfile runs first, so if it throws ProfileCancelException nothing is written.
        /// The details fields are read from profileDetailsPage, so this needs the Load handler to
        /// have run.
        /// </summary>
        public void SaveProfileToFile(string fileName)
        {
            var profile = RetrieveProfile();

            var profileString = Profile.TKProfile.Export(profile);

            var dp = new PrileRex.Management.Interface.DeviceProfile
            {
                ProfileId = profileDetailsPage.ProfileId,
                LicenseString = profileDetailsPage.LicenseString,
                ProfileName = profileDetailsPage.ProfileName,
                ProfileRevision = profileDetailsPage.ProfileRevision,
                RevisionNotes = profileDetailsPage.ProfileRevisionNotes,
                ProfileDescription = profileDetailsPage.ProfileDescription,
                ProfileData = profileString
            };

            System.IO.File.WriteAllText(fileName, Newtonsoft.Json.JsonConvert.SerializeObject(dp));
        }

        /// <summary>
        /// Same retrieval as SaveProfileToFile but returns only the exported profile data without
        /// the details; it throws on cancel in the same way.
        /// </summary>
        public string SaveProfile() => Profile.TKProfile.Export(RetrieveProfile());

        public void ShowImportExportDialog()
        {
            // The wizard receives the map of importable pages to display names built from the
            // tree.
            var frm = new ImportExportWizard(GetExportDictionary());

            frm.ShowDialog(this);
        }

        #endregion

        #endregion

        #region Event Handlers

        /// <summary>
        /// The order of AddPage calls sets both the tree order and the profilePages order, which is
        /// the order in which pages later load and save.
        /// </summary>
        private void ProfileEditor_Load(object sender, EventArgs e)
        {
            // Create Profile Details
            profileDetailsPage = new ProfileDetails { IsReadOnly = ReadonlyProfileDetails };
            AddPage(profileDetailsPage);

            #region General Options

            // Holds the node of the first main page; the next three containers become its
            // children, and it is selected at the end of loading.
            TreeListNode kioskOptions = null;

            if (ProductManager.IsEnabled(ProductType, ProductCapabilities.SecureRemoteWorker))
                kioskOptions = AddPage(new SecureRemoteWorker());
            else
                kioskOptions = AddPage(new ThinKioskPage());

            // For a container, the first page is shown by the container's own node and AddPage
            // appends the remaining pages as child nodes.
            AddPage(new ProfileTabContainer(new ProfileTabs.Appearance(), new RibbonBar(ProductType), new KioskBar(), new Display(ProductType)), kioskOptions);
            AddPage(new ProfileTabContainer(new Applications(ProductType), new VDIConnectors(ProductType), new ConnectorLogin(), new LoginOptions(ProductType), new WorkspaceControl(ProductType), new LDAPIntegration(), new LocalApplications(ProductType)), kioskOptions);
            AddPage(new ProfileTabContainer(new SecureBrowser(ProductType), new WebSites(ProductType), new UrlFiltering(ProductType)), kioskOptions);

            // Sub-pages are added to the container before AddPage, so AddPage lists them as child
            // nodes.
            var accessPolicies = new ProfileTabContainer(new ProfileTabs.AccessPolicies(ProductType));
            accessPolicies.AddPage(new APNetwork());
            accessPolicies.AddPage(new APWindowsUpdate());
            AddPage(accessPolicies);

            var computerSettings = new ProfileTabContainer(new ComputerSettings(ProductType));
            // When SecureRemoteWorker is enabled, StartupScript, PowerOptions and
            // AuthenticationSettings are left out.
            if (!ProductManager.IsEnabled(ProductType, ProductCapabilities.SecureRemoteWorker))
                computerSettings.AddPage(new StartupScript());
            computerSettings.AddPage(new LoginScript());
            computerSettings.AddPage(new LogoffScript());
            computerSettings.AddPage(new SessionSettings(ProductType));
            computerSettings.AddPage(new SessionSecurity(ProductType));
            if (!ProductManager.IsEnabled(ProductType, ProductCapabilities.SecureRemoteWorker))
                computerSettings.AddPage(new PowerOptions());
            computerSettings.AddPage(new RegistryValues(ProductType));
            computerSettings.AddPage(new ProxyServerSettings(ProductType));
            computerSettings.AddPage(new PrivacySettings(ProductType));
            computerSettings.AddPage(new LockScreen(ProductType));

            if (!ProductManager.IsEnabled(ProductType, ProductCapabilities.SecureRemoteWorker))
                computerSettings.AddPage(new AuthenticationSettings(ProductType));

            AddPage(computerSettings);

            #endregion

            #region Security

            // epDetect is the first page of the container and also gets an extra titled node under
            // that container; both nodes reference the same control.
            var epDetect = new EndPointProtection(ProductType);
            TreeListNode secNodeCentre = AddPage(new ProfileTabContainer(epDetect, new WindowsPatchManagement(ProductType), new WindowsFirewallControl(ProductType)));
            // Index 0 moves this extra node ahead of the sub-page nodes that AddPage appended
            // under secNodeCentre.
            AddPage(epDetect, secNodeCentre, "Windows Security Centre Detection", 0);

            // Both branches share one layout; the SecureRemoteWorker branch adds further sub-pages
            // and a fourth titled node, Write Filter.
            if (ProductManager.IsEnabled(ProductType, ProductCapabilities.SecureRemoteWorker))
            {
                var epSecurity = new EndPointSecurity(ProductType);
                secNodeCentre = AddPage(new ProfileTabContainer(epSecurity, new DualPersona(), new TempStorage(ProductType), new ApplicationExecutionPrevention(ProductType), new ApplicationExecutionPreventionOffline(ProductType), new ApplicationModuleProtection(ProductType), new DriverExecutionProtection(ProductType), new ProcessExecutionSecurity(ProductType), new ServiceExecutionPrevention(ProductType)));
                // Each titled node points at epSecurity, and indexes 0 to 3 keep them in this
                // order before the sub-page nodes; GetExportDictionary merges their titles into
                // one entry.
                AddPage(epSecurity, secNodeCentre, "Wi-Fi Adapters", 0);
                AddPage(epSecurity, secNodeCentre, "VM Detection", 1);
                AddPage(epSecurity, secNodeCentre, "USB Devices", 2);
                AddPage(epSecurity, secNodeCentre, "Write Filter", 3);
            }
            else
            {
                var epSecurity = new EndPointSecurity(ProductType);
                secNodeCentre = AddPage(new ProfileTabContainer(epSecurity, new TempStorage(ProductType), new ApplicationExecutionPrevention(ProductType), new ApplicationExecutionPreventionOffline(ProductType), new ServiceExecutionPrevention(ProductType)));
                AddPage(epSecurity, secNodeCentre, "Wi-Fi Adapters", 0);
                AddPage(epSecurity, secNodeCentre, "VM Detection", 1);
                AddPage(epSecurity, secNodeCentre, "USB Devices", 2);
            }

            #endregion

            #region Overrides Admin Functions

            AddPage(new ProfileTabContainer(new Administration(ProductType), new ScreenCapture(ProductType)));

            if (ProductManager.IsEnabled(ProductType, ProductCapabilities.SecureRemoteWorker))
                AddPage(new ValidationTool());

            AddPage(new SoftwarePackageInstallation(ProductType));
            AddPage(new ClientPaths(ProductType));
            AddPage(new PrileRexVDA(ProductType));

            #endregion
            #region Finalise

            // Runs after every node exists so all levels are expanded; tab headers are hidden
            // because the tree does the navigating.
            tlNavigation.ExpandAll();

            tcNavigation.ShowTabHeader = DevExpress.Utils.DefaultBoolean.False;

            // Runs once every page is in place.
            this.ExpandMacros(ProductType);

            kioskOptions.Selected = true;

            #endregion
        }

        #endregion

        #region Methods

        /// <summary>
        /// Builds a new profile from the pages' current values; it returns one only when the
        /// version check and validation pass, and throws ProfileCancelException otherwise.
        /// </summary>
        private Profile.TKProfile RetrieveProfile()
        {
            var profile = new Profile.TKProfile();

            // The profile starts empty, so it holds only what the pages write, in profilePages
            // order.
            profilePages.ForEach(page => page.SaveProfile(profile));

            // This must go after each page saved all their values on the profile, because it will delete all unsupported elements
            // Any adminitional checks and updates go after this
            ProfileProductHandler.ApplyOverrides(profile, ProductType, true);

            // A profile with a newer version gets a stop message and then falls through to the
            // throw.
            if (Profile.TKProfile.IsValidVersion(profile))
            {
                // Validators come from every page; pages returning null add none.
                List<ProfileValidationAction> actions = new List<ProfileValidationAction>();

                profilePages.ForEach(page =>
                {
                    var pageActions = page.GetProfileValidators();

                    if (pageActions != null)
                    {
                        actions.AddRange(pageActions);
                    }
                });

                // Any result other than OK from the conflict dialog falls through to the throw, so
                // cancelling there cancels the save.
                if (frmProfileConflictResolution.ValidateProfile(actions, profile) == DialogResult.OK)
                {
                    // The version is stamped only after the overrides and validation have passed.
                    Profile.TKProfile.UpdateVersion(profile);

                    return profile;
                }
            }
            else
            {
                XtraMessageBox.Show(Macros.ExpandMacros("This profile was created with a newer version of %PRODUCT_NAME% and cannot be saved as it would result in data loss."), "Profile Editor", MessageBoxButtons.OK, MessageBoxIcon.Stop);
            }

            // Reached on a version mismatch or a dialog result other than OK; SaveProfile and
            // SaveProfileToFile let it propagate to their callers.
            throw new ProfileCancelException();
        }

        private void ApplyProfile(Profile.TKProfile profile)
        {
            // This must go before loading the profile otherwise it will complain about unsupported elements in a profile
            ProfileProductHandler.ApplyOverrides(profile, ProductType);

            // Every page loads from the same profile object; before the Load handler runs,
            // profilePages is empty and no page is touched.
            profilePages.ForEach(page => page.LoadProfile(profile));
        }

        /// <summary>
        /// Walks the tree depth-first and maps each page that allows import or export to a display
        /// name. When a page appears on several nodes the names merge: a container named X whose
        /// first page also has nodes Wi-Fi Adapters and VM Detection goes from X to X (Wi-Fi
        /// Adapters) to X (Wi-Fi Adapters / VM Detection).
        /// </summary>
        private Dictionary<ProfileTabControl, string> GetExportDictionary()
        {
            var exportDictionary = new Dictionary<ProfileTabControl, string>();

            void fnNodesToDictionary(TreeListNodes nodes)
            {

                foreach (TreeListNode node in nodes)
                {
                    // Column 1 holds the page that AddPage stored with the node.
                    var pageControl = (ProfileTabControl)node[1];

                    #region Handle All Top Nodes And Sub Containers

                    if (pageControl.CanImportExportPage)
                    {
                        var name = node[0].ToString();

                        if (exportDictionary.ContainsKey(pageControl))
                        {
                            var existingName = exportDictionary[pageControl];

                            // A closing bracket means a name was already merged, so the new name
                            // joins the same bracket with a slash.
                            if (existingName.EndsWith(")"))
                            {
                                existingName = existingName.TrimEnd(')') + " / " + name + ")";
                            }
                            else
                            {
                                existingName = existingName + " (" + name + ")";
                            }

                            exportDictionary[pageControl] = existingName;
                        }
                        else
                        {
                            // A container is stored under its first page, the page its node
                            // displays, so later titled nodes for that page merge into the same
                            // entry.
                            if (pageControl is ProfileTabContainer container)
                            {
                                exportDictionary.Add(container.Pages.First(), name);
                            }
                            else
                            {
                                exportDictionary.Add(pageControl, name);
                            }
                        }
                    }

                    // Children are visited even when the parent page does not allow export.
                    if (node.Nodes.Count > 0)
                    {
                        fnNodesToDictionary(node.Nodes);
                    }

                    #endregion
                }
            }

            fnNodesToDictionary(tlNavigation.Nodes);

            return exportDictionary;
        }

        /// <summary>
        /// Uses the page's Category as node text; index -1 keeps the node at its appended position.
        /// </summary>
        private TreeListNode AddPage(ProfileTabControl page)
        {
            return AddPage(page, null, page.Category, -1);
        }

        /// <summary>
        /// Like the single-argument overload, but nests the node under parent.
        /// </summary>
        private TreeListNode AddPage(ProfileTabControl page, TreeListNode parent)
        {
            return AddPage(page, parent, page.Category, -1);
        }

        /// <summary>
        /// Tab pages are matched by name, so adding the same page again reuses its tab and adds no
        /// second entry to profilePages or second set of event subscriptions; only a new tree node
        /// is created.
        /// </summary>
        private TreeListNode AddPage(ProfileTabControl page, TreeListNode parent, string nodeText, int nodeIndex)
        {
            string pageName = "tpTabPage" + page.PageName;

            XtraTabPage tp = tcNavigation.TabPages.FirstOrDefault(item => item.Name.Equals(pageName));

            if (tp == null)
            {
                tp = new XtraTabPage { Name = pageName, Text = page.Category, Tag = page };

                page.OnSelect += OnPageSelect;
                page.OnSelectComplete += OnPageSelectComplete;
                page.OnUpdate += OnPageUpdate;

                tp.Controls.Add(page);
                tcNavigation.TabPages.Add(tp);

                profilePages.Add(page);
            }

            // A node is appended on every call, even for a reused page; column 0 is the text and
            // column 1 the page, which the handlers and export read back.
            TreeListNode node = tlNavigation.AppendNode(new object[] { nodeText, page }, parent);

            if (page is ProfileTabContainer)
            {
                var subPages = ((ProfileTabContainer)page).Pages.ToArray();

                // Starts at index 1 because the page at index 0 is represented by the container
                // node itself.
                for (int i = 1; i < subPages.Length; i++)
                {
                    tlNavigation.AppendNode(new object[] { subPages[i].Category, subPages[i] }, node);
                }
            }

            // Reordering runs after the sub-page nodes are appended, so it changes only this
            // node's position among its siblings.
            if (nodeIndex >= 0)
                tlNavigation.SetNodeIndex(node, nodeIndex);

            return node;
        }

        #endregion

        #region Event Handlers

        /// <summary>
        /// Selects the tab whose Tag is the raising page; a sender that has no tab of its own
        /// matches nothing.
        /// </summary>
        private void OnPageSelect(object sender, EventArgs e)
        {
            if (sender != null)
            {
                foreach (XtraTabPage tab in tcNavigation.TabPages)
                {
                    if (tab.Tag == sender && tcNavigation.SelectedTabPage != tab)
                        tcNavigation.SelectedTabPage = tab;
                }
            }
        }

        /// <summary>
        /// Searches the tree depth-first and focuses the first node whose page is the sender, with
        /// the flag set so the focus change does not reselect the page.
        /// </summary>
        private void OnPageSelectComplete(object sender, EventArgs e)
        {
            bool fnOnPageSelectComplete(TreeListNodes nodes)
            {
                foreach (TreeListNode node in nodes)
                {
                    if ((ProfileTabControl)node[1] == sender)
                    {
                        ignoreNodeFocusFlag = true;
                        tlNavigation.FocusedNode = node;
                        ignoreNodeFocusFlag = false;

                        return true;
                    }

                    if (fnOnPageSelectComplete(node.Nodes))
                    {
                        return true;
                    }
                }

                return false;
            }

            if (sender != null)
            {
                // Does nothing when the focused node already shows the sender; the tree takes
                // keyboard focus only when a matching node was found.
                if (tlNavigation.FocusedNode?[1] != sender)
                {
                    if (fnOnPageSelectComplete(tlNavigation.Nodes))
                        tlNavigation.Focus();
                }
            }
        }

        private void OnPageUpdate(object sender, ProfileTabUpdateEventArgs e)
        {
            // Every page, including the one that raised the update, receives the name and value.
            profilePages.ForEach(page => page.UpdateProfile(e.Name, e.Value));
        }

        private void tlNavigation_FocusedNodeChanged(object sender, FocusedNodeChangedEventArgs e)
        {
            // A null node or a focus change made by OnPageSelectComplete is ignored.
            if (e.Node == null || ignoreNodeFocusFlag) return;

            var ptc = (ProfileTabControl)e.Node[1];

            ptc?.SelectPage();
        }

        private void tlNavigation_CustomRowFilter(object sender, CustomRowFilterEventArgs e)
        {
            if (e.Node == null)
                return;

            var ptc = (ProfileTabControl)e.Node[1];

            // The search text is lowercased before each page's Filter sees it; a matching page
            // forces its row visible and marks the event handled, while other rows keep the tree's
            // own filtering.
            if (ptc != null && ptc.Filter(tlNavigation.FindFilterText.ToLowerInvariant()))
            {
                e.Visible = true;
                e.Handled = true;
            }
        }

        #endregion

    }
}
