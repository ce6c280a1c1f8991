/*
 * Shows a profile's name, revision, revision notes and description in designer-made editors and
 * exposes them as properties that read and write the controls directly. LoadProfile and
 * SaveProfile do not touch those fields: they only carry the profile structure version from load
 * to save and stamp the current schema version on save.
 */
using System;
using System.Windows.Forms;
using ThinKiosk.Configuration.Profile;

#pragma warning disable IDE1006 // Naming Styles

namespace ThinKiosk.Configuration.ProfileTabs
{
    internal partial class ProfileDetails : ThinKiosk.Configuration.Controls.ProfileTabControl
    {
        public string ProfileName
        {
            get { return this.teProfileName.Text; }
            set { this.teProfileName.Text = value; }
        }
        /// <summary>
        /// A fresh Guid is made for each instance unless the caller sets one.
        /// </summary>
        public System.Guid ProfileId { get; set; } = Guid.NewGuid();

        public int ProfileRevision
        {
            // Empty or non-numeric revision text reads as 0.
            get { return ToInt(this.teProfileRevision.Text); }
            set { this.teProfileRevision.Text = value.ToString(); }
        }

        public string ProfileRevisionNotes
        {
            get { return this.meProfileRevisionNotes.Text; }
            set { this.meProfileRevisionNotes.Text = value; }
        }

        public string ProfileDescription
        {
            get
            {
                return this.meProfileDescription.Text;
            }
            set
            {
                this.meProfileDescription.Text = value;
            }
        }

        /// <summary>
        /// The getter is true if any of the three editors is read-only, and the description memo is
        /// not part of it. The setter writes all three whenever any one differs, so one read-only
        /// editor plus a set to true makes all three read-only.
        /// </summary>
        public bool IsReadOnly
        {
            get
            {
                return this.teProfileName.ReadOnly ||
                        this.teProfileRevision.ReadOnly ||
                        this.meProfileRevisionNotes.ReadOnly;
            }
            set
            {
                if ((value != this.teProfileName.ReadOnly) ||
                    (value != this.teProfileRevision.ReadOnly) ||
                    (value != this.meProfileRevisionNotes.ReadOnly))
                {
                    this.teProfileName.ReadOnly = value;
                    this.teProfileRevision.ReadOnly = value;
                    this.meProfileRevisionNotes.ReadOnly = value;
                }
            }
        }

        public string LicenseString { get; set; } = string.Empty;

        /// <summary>
        /// Holds the ProfileVersion read in LoadProfile so that SaveProfile can write the same
        /// value back.
        /// </summary>
        int profileStructureVersion = 0;
        public ProfileDetails()
        {
            InitializeComponent();
        }

        public ProfileDetails(DevExpress.XtraTab.XtraTabPage owner)
        {
            InitializeComponent();
        }

        public override void LoadProfile(TKProfile tkProfile)
        {
            this.profileStructureVersion = tkProfile.ProfileVersion;
        }

        public override void SaveProfile(TKProfile tkProfile)
        {
            tkProfile.ProfileVersion = this.profileStructureVersion;
            // The schema version is always replaced with the current one, whatever the loaded
            // profile had.
            tkProfile.SchemaVersion = ProfileSchemaVersionHandler.CurrentSchemaVersion;
        }

        private int ToInt(string value)
        {
            int retValue;

            // A failed parse returns 0 rather than throwing.
            if (int.TryParse(value, out retValue))
            {
                return retValue;
            }

            return 0;
        }
    }
}
