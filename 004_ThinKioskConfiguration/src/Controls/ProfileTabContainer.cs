using System;
using System.Collections.Generic;
using System.Linq;
using DevExpress.XtraTab;
using ThinKiosk.Configuration.Profile;

namespace ThinKiosk.Configuration.Controls
{
    /// <summary>
    /// A profile editor page container for organizing multiple editors.
    /// </summary>
    internal partial class ProfileTabContainer : ProfileTabControl
    {
        #region Member Variables
        /// <summary>
        /// Same order as the tabs. The first entry supplies PageName and the container's Category.
        /// </summary>
        private List<ProfileTabControl> pagesList = new List<ProfileTabControl>();
        #endregion

        #region Constructors
        /// <summary>
        /// Constructs a new <see cref="ProfileTabContainer"/>.
        /// </summary>
        /// <param name="pages">The child pages to display in the container.
        /// </param>
        public ProfileTabContainer(params ProfileTabControl[] pages)
        {
            InitializeComponent();
            // The base control turns AutoScroll on. It is turned off here because the docked tab
            // control fills the container and each child page scrolls itself.
            this.AutoScroll = false;
            foreach (var page in pages)
            {
                // Null entries are skipped, so (a, null, b) shows two tabs.
                if (page != null)
                {
                    AddPage(page);
                }
            }
        }
        #endregion

        #region Properties
        /// <summary>
        /// Gets the child pages displayed in this container.
        /// </summary>
        public IEnumerable<ProfileTabControl> Pages { get { return pagesList; } }

        /// <summary>
        /// Gets the unique display name of the container.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public override string PageName
        {
            get
            {
                if (pagesList.Count > 0)
                {
                    // With no pages, this falls back to the container's own Name.
                    return pagesList[0].PageName;
                }
                return base.PageName;
            }
        }
        #endregion

        #region Public Function Methods
        /// <summary>
        /// Loads profile settings from the specified profile.
        /// </summary>
        /// <param name="tkProfile">The profile to load from.</param>
        public override void LoadProfile(TKProfile tkProfile)
        {
            if (pagesList != null)
            {
                // Every page loads from the same profile, in the order the pages were added.
                pagesList.ForEach(tab => { tab.LoadProfile(tkProfile); });
            }
        }

        /// <summary>
        /// Saves profile settings to the specified profile.
        /// </summary>
        /// <param name="tkProfile">The profile to save to.</param>
        public override void SaveProfile(TKProfile tkProfile)
        {
            if (pagesList != null)
            {
                pagesList.ForEach(tab => { tab.SaveProfile(tkProfile); });
            }
        }

        /// <summary>
        /// Gets an enumeration of predicate and action tuples that
        /// validate profile settings before save.
        /// </summary>
        /// <returns>The validator delegates to execute.</returns>
        public override IEnumerable<ProfileValidationAction> GetProfileValidators()
        {
            if (pagesList != null)
            {
                // Validators from all pages are concatenated in page order. A page returning null
                // adds nothing.
                List<ProfileValidationAction> actions = new List<ProfileValidationAction>();
                pagesList.ForEach(tab =>
                {
                    IEnumerable<ProfileValidationAction> tabActions = tab.GetProfileValidators();
                    if (tabActions != null)
                    {
                        actions.AddRange(tabActions);
                    }
                });
                return actions;
            }
            return base.GetProfileValidators();
        }

        /// <summary>
        /// Selects this control's page in the parent control.
        /// </summary>
        public override void SelectPage()
        {
            // The container always shows its first tab before raising its own select events.
            if (tcTabContainer.TabPages.Count > 0)
            {
                tcTabContainer.SelectedTabPage = tcTabContainer.TabPages[0];
            }
            base.SelectPage();
        }

        /// <summary>
        /// Updates a setting on the current page.
        /// </summary>
        /// <param name="name">The name of the setting.</param>
        /// <param name="value">The value to update the setting to.</param>
        public override void UpdateProfile(string name, object value)
        {
            if (pagesList != null)
            {
                // The update is sent to every child page, not only the selected one. Each page
                // decides whether the name concerns it.
                pagesList.ForEach(tab => { tab.UpdateProfile(name, value); });
            }
        }

        /// <summary>
        /// Controls the display behavior of the controls on the page
        /// based on filter text.
        /// </summary>
        /// <param name="text">The text to filter on.</param>
        /// <returns><c>true</c> if matching controls are displayed; 
        /// <c>false</c> otherwise.</returns>
        public override bool Filter(string text)
        {
            bool result = false;
            // SelectedTabPage is null while no page exists, so an empty container reports no
            // match.
            if (tcTabContainer.SelectedTabPage != null)
            {
                pagesList.ForEach(page =>
                {
                    // |= on bool does not short-circuit, so every page is filtered and stale
                    // highlights are cleared on all of them.
                    result |= page.Filter(text);
                });
            }
            return result;
        }

        /// <summary>
        /// Dynamically adds a child page to the container.
        /// </summary>
        /// <param name="page">The page to add.</param>
        public void AddPage(ProfileTabControl page)
        {
            bool pageExists = false;
            // Pages are compared by reference through the tab's Tag, so adding the same page twice
            // is ignored.
            foreach (XtraTabPage existingPage in tcTabContainer.TabPages)
            {
                if (object.ReferenceEquals(existingPage.Tag, page))
                {
                    pageExists = true;
                    break;
                }
            }

            if (!pageExists)
            {
                XtraTabPage tabPage = new XtraTabPage();
                // Must be read before the tab is added, since afterwards the count is at least 1.
                bool firstTabPage = tcTabContainer.TabPages.Count == 0;
                tabPage.Name = "tpTabPage" + page.Name;
                tabPage.Text = page.Category;
                tabPage.Tag = page;
                // Child select and update events are routed through this container to its own
                // observers.
                page.OnSelect += OnTabSelect;
                page.OnUpdate += OnTabUpdate;
                tabPage.Controls.Add(page);

                tcTabContainer.TabPages.Add(tabPage);
                pagesList.Add(page);

                // If this is the first page in the control, the container
                // takes on the category of that page.
                if (firstTabPage)
                {
                    this.Category = page.Category;
                }
            }
        }
        #endregion

        #region Event Handlers
        /// <summary>
        /// Handles the page's select event by forwarding it to
        /// the Root control.
        /// </summary>
        private void OnTabSelect(object sender, EventArgs e)
        {
            if (sender != null)
            {
                foreach (XtraTabPage page in tcTabContainer.TabPages)
                {
                    // The tab is only switched when the sender's tab is not already selected.
                    if (ReferenceEquals(page.Tag, sender) && !ReferenceEquals(tcTabContainer.SelectedTabPage, page))
                    {
                        tcTabContainer.SelectedTabPage = page;
                    }
                }
                // Raises OnSelect with this container as sender and OnSelectComplete with the
                // child page as sender. A parent container therefore sees the innermost page.
                base.SelectPage(sender);
            }
        }

        /// <summary>
        /// Handles the page's OnUpdate event by forwarding it to
        /// observers.
        /// </summary>
        private void OnTabUpdate(object sender, ProfileTabUpdateEventArgs e)
        {
            // Re-raised with this container as sender; name and value pass through unchanged.
            NotifyUpdate(e.Name, e.Value);
        }
        #endregion
    }
}
