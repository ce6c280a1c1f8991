using DevExpress.XtraEditors;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using ThinKiosk.Configuration.Profile;

namespace ThinKiosk.Configuration.Controls
{
    /// <summary>
    /// The event arguments class representing a profile setting update.
    /// This is passed to subscribers of the <see cref="ProfileTabControl"/>
    /// class's <see cref="ProfileTabControl.OnUpdate"/> event.
    /// </summary>
    internal class ProfileTabUpdateEventArgs : EventArgs
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ProfileTabUpdateEventArgs"/> class.
        /// </summary>
        /// <param name="name">The name of the updated setting.</param>
        /// <param name="value">The value of the updated setting.</param>
        public ProfileTabUpdateEventArgs(string name, object value)
        {
            Name = name;
            Value = value;
        }

        /// <summary>
        /// Gets the unique name of the updated setting.
        /// </summary>
        public string Name { get; }

        /// <summary>
        /// Gets the value of the updated setting.
        /// </summary>
        public object Value { get; }
    }

    /// <summary>
    /// The base class of all Profile Editor tab pages.
    /// </summary>
    [Designer("System.Windows.Forms.Design.ParentControlDesigner, System.Design", typeof(System.ComponentModel.Design.IDesigner))]
    internal partial class ProfileTabControl : XtraUserControl
    {
        #region Events
        /// <summary>
        /// A notification when this page is about to be selected either
        /// by the <see cref="ProfileTabContainer"/> or its parent control.
        /// </summary>
        public event EventHandler OnSelect;

        /// <summary>
        /// A notification when this page has been selected either
        /// by the <see cref="ProfileTabContainer"/> or its parent control.
        /// </summary>
        public event EventHandler OnSelectComplete;

        /// <summary>
        /// A notification when this page is updating a setting in response
        /// to user interaction.
        /// </summary>
        public event EventHandler<ProfileTabUpdateEventArgs> OnUpdate;
        #endregion

        #region Properties
        /// <summary>
        /// Gets or sets a value indicating whether this control supports
        /// import/export operations.
        /// </summary>
        [Browsable(true)]
        public virtual bool CanImportExportPage { get; set; } = true;

        /// <summary>
        /// Gets or sets the category for this page.
        /// </summary>
        [Browsable(true)]
        public string Category { get; set; } = string.Empty;
        #endregion

        #region Constructors
        /// <summary>
        /// Constructs a new <see cref="ProfileTabControl"/>, initializing
        /// child components.
        /// </summary>
        public ProfileTabControl()
        {
            InitializeComponent();
        }
        #endregion

        #region Properties
        /// <summary>
        /// Gets the unique display name of the page.
        /// </summary>
        [Browsable(false)]
        public virtual string PageName
        {
            // By default the display name is the control's Name.
            get { return this.Name; }
        }
        #endregion

        #region Public Function Methods
        /// <summary>
        /// Serialization method for the Category property.
        /// </summary>
        /// <returns><c>true</c> if the Category property should be serialized 
        /// into visual designer source code; <c>false</c> otherwise.</returns>
        public bool ShouldSerializeCategory()
        {
            // Follows the WinForms ShouldSerialize/Reset pattern: the designer writes Category
            // only when it is not empty.
            return !string.IsNullOrEmpty(Category);
        }

        /// <summary>
        /// Resets the Category property to its default value.
        /// </summary>
        public void ResetCategory()
        {
            Category = string.Empty;
        }

        /// <summary>
        /// Loads profile settings from the specified profile.
        /// </summary>
        /// <param name="tkProfile">The profile to load from.</param>
        public virtual void LoadProfile(TKProfile tkProfile)
        {
            // intentionally left empty
        }

        /// <summary>
        /// Saves profile settings to the specified profile.
        /// </summary>
        /// <param name="tkProfile">The profile to save to.</param>
        public virtual void SaveProfile(TKProfile tkProfile)
        {
            // intentionally left empty
        }

        /// <summary>
        /// Updates a setting on the current page.
        /// </summary>
        /// <param name="name">The name of the setting.</param>
        /// <param name="value">The value to update the setting to.</param>
        public virtual void UpdateProfile(string name, object value)
        {
            // intentionally left empty
        }

        /// <summary>
        /// Gets an enumeration of predicate and action tuples that
        /// validate profile settings before save.
        /// </summary>
        /// <returns>The validator delegates to execute.</returns>
        public virtual IEnumerable<ProfileValidationAction> GetProfileValidators()
        {
            // Returns an empty array rather than null. ProfileTabContainer still tolerates null
            // from overrides.
            return Array.Empty<ProfileValidationAction>();
        }

        /// <summary>
        /// Gets an enumeration of all types that can be exported from 
        /// this control.
        /// </summary>
        /// <returns>An enumeration where Item1 is the type of object that
        /// can be exported, and Item2 is a display name for the UI.
        /// </returns>
        public virtual IEnumerable<(Type, string)> GetExportableItemTypes()
        {
            return Array.Empty<(Type, string)>();
        }

        /// <summary>
        /// Gets an enumeration of all items that can be exported from this
        /// control for a given type.
        /// </summary>
        /// <param name="type">The type of item to export.</param>
        /// <returns>An enumeration where Item1 is the item to export, and
        /// Item2 is a display name for the UI.</returns>
        public virtual IEnumerable<(object, string)> GetExportableItems(Type type)
        {
            return Array.Empty<(object, string)>();
        }

        /// <summary>
        /// Invoked when an exported item is being imported.
        /// </summary>
        /// <param name="item">The item being imported.</param>
        /// <param name="text">If the item was imported successfully, this field returns
        /// the text value to display for the item in the UI.</param>
        public virtual bool TryImportItem(object item, out string text)
        {
            // On failure, text is empty and the result is false.
            text = string.Empty;
            return false;
        }

        /// <summary>
        /// Selects this control's page in the parent control.
        /// </summary>
        public virtual void SelectPage()
        {
            // OnSelect fires before OnSelectComplete, and both use this page as sender.
            OnSelect?.Invoke(this, new EventArgs());
            OnSelectComplete?.Invoke(this, new EventArgs());
        }

        /// <summary>
        /// Controls the display behavior of the controls on the page
        /// based on filter text.
        /// </summary>
        /// <param name="text">The text to filter on.</param>
        /// <returns><c>true</c> if matching controls are displayed; 
        /// <c>false</c> otherwise.</returns>
        public virtual bool Filter(string text)
        {
            bool result = false;

            // Only labels, radio groups, check edits and group controls take part in matching.
            // Other editors keep their colors.
            IEnumerable<Control> allControls = WinFormsExtensions.GetAllChildren(this);
            IEnumerable<Control> filteredControls = allControls.Where(c => (c is LabelControl || c is RadioGroup
                                                                || c is Label || c is CheckEdit || c is GroupControl));

            foreach (Control control in filteredControls)
            {
                if (control is RadioGroup)
                {
                    foreach (object radioItem in ((RadioGroup)control).Properties.Items)
                    {
                        // Only the control side is lowercased. Filter text is compared as given,
                        // so callers pass lower-case text for case-insensitive matches.
                        string value = radioItem.ToString().ToLowerInvariant();
                        // Matching works in both directions: filter "port" matches "Port number",
                        // and filter "use proxy server" matches a label "proxy". Empty or
                        // whitespace filter text matches nothing and clears every highlight.
                        if (!string.IsNullOrWhiteSpace(text) && !string.IsNullOrWhiteSpace(value)
                            && (text.Contains(value) || value.Contains(text)))
                        {
                            // The first matching item highlights the whole group and stops the
                            // scan. Items checked before it had set Transparent, which is
                            // overwritten here.
                            control.BackColor = Color.Gold;
                            result |= true;
                            break;
                        }
                        else
                        {
                            control.BackColor = Color.Transparent;
                        }
                    }
                    continue;
                }

                // Controls other than radio groups are matched on their Text.
                string controlText = control.Text.ToLowerInvariant();
                if (!string.IsNullOrWhiteSpace(text) && !string.IsNullOrWhiteSpace(controlText)
                    && (text.Contains(controlText) || controlText.Contains(text)))
                {
                    control.BackColor = Color.Gold;
                    result |= true;
                    continue;
                }

                // Every control that does not match is reset, so each call replaces the previous
                // highlights.
                control.BackColor = Color.Transparent;
            }

            return result;
        }
        #endregion

        #region Protected Function Methods
        /// <summary>
        /// Selects this control's page in the parent control.
        /// </summary>
        /// <remarks>This method will cause this control's 
        /// <see cref="ProfileTabControl.OnSelect"/> event to be raised as well as the
        /// event specified in the parameter.</remarks>
        /// <param name="source">The control to raise a secondary event on.</param>
        protected virtual void SelectPage(object source)
        {
            // OnSelect uses this page as sender, while OnSelectComplete uses the given source.
            OnSelect?.Invoke(this, new EventArgs());
            OnSelectComplete?.Invoke(source, new EventArgs());
        }

        /// <summary>
        /// Sets the size of a <see cref="GroupControl"/> based on
        /// the size and locations of its child controls.
        /// </summary>
        /// <param name="control">The group to resize.</param>
        protected void SetGroupControlExtents(GroupControl control)
        {
            // Shrinks the group by the space taken only by hidden children. Example: visible child
            // bottom 40, hidden child bottom 90, height 100 gives height 50.
            int visibleBottom = -1;
            int totalBottom = -1;
            foreach (Control c in control.Controls)
            {
                if (c.Bottom > totalBottom)
                {
                    totalBottom = c.Bottom;
                }
                if (c.Visible && c.Bottom > visibleBottom)
                {
                    visibleBottom = c.Bottom;
                }
            }
            // This only runs when the group can hold all its children, so a second call after
            // shrinking does nothing. With no children the size is unchanged. With no visible
            // child, the group shrinks by totalBottom + 1.
            if (control.Height >= totalBottom)
            {
                control.Height -= (totalBottom - visibleBottom);
            }
        }

        /// <summary>
        /// Raises the <see cref="ProfileTabControl.OnUpdate"/> event in response
        /// to a child control raising an event.
        /// </summary>
        /// <param name="name">The name of the updated setting.</param>
        /// <param name="value">The value of the updated setting.</param>
        protected void NotifyUpdate(string name, object value)
        {
            OnUpdate?.Invoke(this, new ProfileTabUpdateEventArgs(name, value));
        }

        /// <summary>
        /// Sets the highlights on the controls matching what was requested in the filter method.
        /// </summary>
        /// <param name="value">The value to indicate whether to highlight or not.
        /// </param>
        /// <param name="controls">The affected controls.</param>
        protected void HighlightControls(bool value, params Control[] controls)
        {
            foreach (var control in controls)
            {
                // Color.Empty returns BackColor to its default. Filter uses Transparent instead.
                Color back = value ? Color.Gold : Color.Empty;
                if (control.BackColor != back)
                {
                    control.BackColor = back;
                }
            }
        }

        protected override void OnParentChanged(EventArgs e)
        {
            base.OnParentChanged(e);
            // At runtime a page fills whatever hosts it. In the designer Dock is left alone so the
            // page can still be sized.
            if (Parent != null && !DesignMode)
            {
                Dock = DockStyle.Fill;
            }
        }
        #endregion
    }
}
