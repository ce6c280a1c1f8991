/*
 * Builds one label-and-combo row at run time for each property of the profile's PrivacySettings
 * type whose type is PrivacySettingValues, and moves values between those combos and a TKProfile.
 * The constructor, LoadProfile, SaveProfile and ResetState all walk the same reflected property
 * list and find each row's combo by the name "Combo" plus the property name. The rows must
 * therefore be built in the constructor before any of the other methods run. Loading resets every
 * combo to its default and then overwrites only those whose stored value is not NotConfigured,
 * while saving writes every combo back. The group box and the control grow to fit the number of
 * rows.
 */
using System;
using System.Data;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using ThinKiosk.Configuration.Profile;
using PrileRex.Core.ComponentModel;
using PrileRex.Core.DataTypes;

#pragma warning disable IDE1006 // Naming Styles

namespace ThinKiosk.Configuration.ProfileTabs
{
    internal partial class PrivacySettings : ThinKiosk.Configuration.Controls.ProfileTabControl
    {
        /// <summary>
        /// Pixel layout values: rows stack down from DefaultRowTop in steps of DefaultRowHeight,
        /// and the designer also uses DefaultButtonLeft to place Reset All before the constructor
        /// moves it.
        /// </summary>
        private const int DefaultLabelLeft = 8;
        private const int DefaultComboLeft = 233;
        private const int DefaultButtonLeft = 293;
        private const int DefaultButtonSpace = 2;
        private const int DefaultRowTop = 30;
        private const int DefaultRowHeight = 30;
        private const int DefaultFrameHeight = 38;

        /// <summary>
        /// Passed to LoadFromEnum when each combo is filled, so it is set in the constructor before
        /// CreateControls runs.
        /// </summary>
        PrileRex.Core.Products.ProductType productType = PrileRex.Core.Products.ProductType.All;

        public PrivacySettings(PrileRex.Core.Products.ProductType product)
        {
            // The designer controls must exist first, because each generated row is added into
            // gcPrivacy.
            this.InitializeComponent();

            productType = product;


            // rc is each row's index, and after the loop it equals the row count, so the button
            // lands in the slot just below the last row.
            int rc = 0;
            foreach (var property in typeof(ThinKiosk.Configuration.Profile.PrivacySettings).GetProperties())
            {
                if (property.PropertyType == typeof(PrivacySettingValues))
                {
                    CreateControls(property, rc);

                    rc++;
                }
            }

            // With 3 rows, GetControlTop(3) = 30 + 30 * 3 = 120, so the button sits at y 122 and
            // gets tab index 1 + 3 * 2 = 7, after the last row's 5.
            ButtonResetAll.Location = new Point(DefaultButtonLeft, GetControlTop(rc) + DefaultButtonSpace);
            ButtonResetAll.TabIndex = GetTabIndex(rc);

            // With 3 rows this gives 122 + 38 = 160, and the whole control takes the same height
            // so nothing is clipped.
            gcPrivacy.Height = ButtonResetAll.Location.Y + DefaultFrameHeight;
            this.Height = gcPrivacy.Height;
        }

        public override void LoadProfile(TKProfile tkProfile)
        {
            // Resetting first means a combo whose stored value is NotConfigured shows its default
            // rather than whatever the previous profile left in it.
            ResetState();

            foreach (var property in typeof(ThinKiosk.Configuration.Profile.PrivacySettings).GetProperties())
            {
                if (property.PropertyType == typeof(PrivacySettingValues))
                {
                    PrivacySettingValues currentValue = (PrivacySettingValues)property.GetValue(tkProfile.ComputerSettings.PrivacySettings);
                    // NotConfigured values are skipped, so those rows keep the default that
                    // ResetState just set.
                    if (currentValue != PrivacySettingValues.NotConfigured)
                    {
                        ThinKiosk.Configuration.Controls.ComboBoxExtender.SetValue((DevExpress.XtraEditors.ComboBoxEdit)gcPrivacy.Controls["Combo" + property.Name], currentValue);
                    }
                }
            }
        }

        public override void SaveProfile(TKProfile tkProfile)
        {
            foreach (var property in typeof(ThinKiosk.Configuration.Profile.PrivacySettings).GetProperties())
            {
                if (property.PropertyType == typeof(PrivacySettingValues))
                {
                    // Every row is written back, including rows still showing their default, so
                    // whatever ToEnum reads from each combo replaces the profile value.
                    PrivacySettingValues currentValue = ThinKiosk.Configuration.Controls.ComboBoxExtender.ToEnum<PrivacySettingValues>((DevExpress.XtraEditors.ComboBoxEdit)gcPrivacy.Controls["Combo" + property.Name]);
                    property.SetValue(tkProfile.ComputerSettings.PrivacySettings, currentValue);
                }
            }
        }

        private void ButtonResetAll_Click(object sender, EventArgs e)
        {
            // Only the combos change here; the profile keeps its values until SaveProfile runs.
            this.ResetState();
        }

        private void ResetState()
        {
            foreach (var property in typeof(ThinKiosk.Configuration.Profile.PrivacySettings).GetProperties())
            {
                if (property.PropertyType == typeof(PrivacySettingValues))
                {
                    DevExpress.XtraEditors.ComboBoxEdit combo = (DevExpress.XtraEditors.ComboBoxEdit)gcPrivacy.Controls["Combo" + property.Name];
                    // Uses the same fallback as CreateComboBox: if TrySetDefault reports failure,
                    // the first item is selected.
                    if (!Configuration.Controls.ComboBoxExtender.TrySetDefault<PrivacySettingValues>(combo))
                    {
                        combo.SelectedIndex = 0;
                    }
                }
            }
        }

        private int GetTabIndex(int index)
        {
            // A row's label and combo share this odd tab index: row 0 gets 1 and row 2 gets 5.
            return 1 + (index * 2);
        }

        private int GetControlTop(int index)
        {
            // Row 0 sits at y 30, row 1 at y 60, row 2 at y 90.
            return DefaultRowTop + (DefaultRowHeight * index);
        }

        private void CreateControls(PropertyInfo property, int index)
        {
            this.CreateLabel(property, index);
            this.CreateComboBox(property, index);
        }

        private void CreateLabel(PropertyInfo property, int index)
        {
            DevExpress.XtraEditors.LabelControl label = new DevExpress.XtraEditors.LabelControl();

            label.Name = "Label" + property.Name;
            // The label sits 3 px lower than the combo at the same row top.
            label.Location = new Point(DefaultLabelLeft, GetControlTop(index) + 3);
            // The label text comes from the property's description attribute, read through
            // EditorDescriptionAttributeExtender.
            label.Text = EditorDescriptionAttributeExtender.GetDescription(property);
            label.TabIndex = GetTabIndex(index);

            this.gcPrivacy.Controls.Add(label);
        }

        private void CreateComboBox(PropertyInfo property, int index)
        {
            DevExpress.XtraEditors.ComboBoxEdit combo = new DevExpress.XtraEditors.ComboBoxEdit();

            // This name is the key that LoadProfile, SaveProfile and ResetState use to find the
            // combo, so it must stay in step with those lookups.
            combo.Name = "Combo" + property.Name;
            // HideTextEditor lets the user pick from the list but not type free text.
            combo.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor;
            combo.EditValue = "";
            combo.Location = new Point(DefaultComboLeft, GetControlTop(index));
            combo.Size = new Size(135, 20);
            combo.TabIndex = GetTabIndex(index);

            // The items come from the PrivacySettingValues enum, with productType passed along.
            ThinKiosk.Configuration.Controls.ComboBoxExtender.LoadFromEnum<PrivacySettingValues>(combo, productType);

            if (!Configuration.Controls.ComboBoxExtender.TrySetDefault<PrivacySettingValues>(combo))
            {
                combo.SelectedIndex = 0;
            }

            // The combo goes into gcPrivacy rather than this control, because every lookup
            // searches gcPrivacy.Controls.
            this.gcPrivacy.Controls.Add(combo);
        }
    }
}
