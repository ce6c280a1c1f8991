/*
 * Edits the authentication helper window part of a profile: an enable checkbox, three power
 * options, and an ordered list of applications and web sites. Each list row's Tag holds its
 * LocalApplication or SecureBrowserSite, and that list is the shared state that LoadProfile fills,
 * SaveProfile reads back in row order, and the export, import, clipboard and edit paths all work
 * on. ceEnableWindow_CheckedChanged and SyncListViewOptions keep the enabled state of labels,
 * buttons and context menu items in step with the checkbox and the current selection.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Dialogs;
using ThinKiosk.Configuration.Profile;
using PrileRex.Core.Products;

namespace ThinKiosk.Configuration.ProfileTabs
{
	internal partial class AuthenticationSettings : ProfileTabControl
	{
		/// <summary>
		/// Wires copy and paste into the list's context menu; its handlers are set up in the
		/// constructor.
		/// </summary>
		private readonly ClipboardMenuHelper menuHelper;
		private readonly ListViewDragHelper dragHelper;
		/// <summary>
		/// Passed to both add/edit dialogs.
		/// </summary>
		private ProductType currentProduct;

		/// <summary>
		/// Carries exactly one of the two item kinds for export; import checks LocalApplication
		/// first.
		/// </summary>
		private sealed class ExportType
		{
			// Used when an exported or copied item is read back.
			public ExportType() { }

			public ExportType(LocalApplication localApplication) => LocalApplication = localApplication;

			public ExportType(SecureBrowserSite secureBrowserSite) => SecureBrowserSite = secureBrowserSite;

			public LocalApplication LocalApplication { get; set; }

			public SecureBrowserSite SecureBrowserSite { get; set; }
		}

		/// <summary>
		/// Without a product argument, the control behaves as for ProductType.Kiosk.
		/// </summary>
		public AuthenticationSettings() : this(ProductType.Kiosk)
		{
		}

		public AuthenticationSettings(ProductType product)
		{
			currentProduct = product;

			InitializeComponent();
			// The designer leaves the checkbox unchecked without raising CheckedChanged, so the
			// handler is called directly to disable the dependent controls at start.
			ceEnableWindow_CheckedChanged(null, null);

			menuHelper = new ClipboardMenuHelper(cmsApps, lvApps);
			menuHelper.AddHandler = new ClipboardHandler<LocalApplication>
			{
				QueryCopyHandler = () =>
				{
					// Copy is offered only when the selected row holds an application, so the cast
					// below never sees a site.
					return lvApps.SelectedItems.Count > 0 &&
						lvApps.SelectedItems[0]?.Tag is LocalApplication;
				},
				CopyDataHandler = () => (LocalApplication)lvApps.SelectedItems[0]?.Tag,
				PasteDataHandler = (localApplication) =>
				{
					// The copy gets its own Id: DisplayOrder is keyed by it.
					localApplication.Id = Guid.NewGuid();
					// Candidate names are built from the " (Copy n)" suffix and compared
					// case-insensitively against the Text of every row, so the pasted item never
					// shares a visible name.
					localApplication.Name = ClipboardMenuHelper.FindNextName(
						localApplication.Name,
						lvApps.Items,
						(index) => $" (Copy {index})",
						(app, name) => app.Text.Equals(name, StringComparison.OrdinalIgnoreCase));

					AddApp(localApplication);
				}
			};

			menuHelper.AddHandler = new ClipboardHandler<SecureBrowserSite>
			{
				QueryCopyHandler = () =>
				{
					return lvApps.SelectedItems.Count > 0 &&
						lvApps.SelectedItems[0]?.Tag is SecureBrowserSite;
				},
				CopyDataHandler = () => (SecureBrowserSite)lvApps.SelectedItems[0]?.Tag,
				PasteDataHandler = (browserSite) =>
				{
					// A fresh Guid keeps the pasted site's DisplayOrder entry distinct from the
					// one it was copied from.
					browserSite.Guid = Guid.NewGuid();
					browserSite.Name = ClipboardMenuHelper.FindNextName(
						browserSite.Name,
						lvApps.Items,
						(index) => $" (Copy {index})",
						(site, name) => site.Text.Equals(name, StringComparison.OrdinalIgnoreCase));

					AddSite(browserSite);
				}
			};

			dragHelper = new ListViewDragHelper(lvApps);
		}

		public override void LoadProfile(TKProfile tkProfile)
		{
			// Clearing first keeps a repeated load from appending duplicate rows.
			lvApps.Items.Clear();

			ceEnableWindow.Checked = tkProfile.ComputerSettings.AuthenticationSettings.HelperWindowEnabled;
			// Setting Checked to its current value raises no event, so the handler runs explicitly
			// to match the loaded state.
			ceEnableWindow_CheckedChanged(null, null);

			ceAllowLogoff.Checked = tkProfile.ComputerSettings.AuthenticationSettings.AllowLogoff;
			ceAllowShutdown.Checked = tkProfile.ComputerSettings.AuthenticationSettings.AllowShutdown;
			ceAllowRestart.Checked = tkProfile.ComputerSettings.AuthenticationSettings.AllowRestart;

			// Rows follow DisplayOrder. An id matching neither list is skipped, and an application
			// or site whose id is absent from DisplayOrder gets no row, so the next save drops it.
			// An id listed twice yields two rows.
			foreach (var guid in tkProfile.ComputerSettings.AuthenticationSettings.DisplayOrder)
			{
				var localApplication = tkProfile.ComputerSettings.AuthenticationSettings.Applications.FirstOrDefault(item => item.Id == guid);
				if (localApplication != null)
				{
					AddApp(localApplication);
					continue;
				}
				else
				{
					var browserSite = tkProfile.ComputerSettings.AuthenticationSettings.Sites.FirstOrDefault(item => item.Guid == guid);
					if (browserSite != null)
					{
						AddSite(browserSite);
					}
				}
			}
		}

		public override void SaveProfile(TKProfile tkProfile)
		{
			tkProfile.ComputerSettings.AuthenticationSettings.HelperWindowEnabled = ceEnableWindow.Checked;

			tkProfile.ComputerSettings.AuthenticationSettings.AllowLogoff = ceAllowLogoff.Checked;
			tkProfile.ComputerSettings.AuthenticationSettings.AllowShutdown = ceAllowShutdown.Checked;
			tkProfile.ComputerSettings.AuthenticationSettings.AllowRestart = ceAllowRestart.Checked;

			// All three lists are rebuilt from the rows, so the saved order is the on-screen
			// order, which dragging can change.
			tkProfile.ComputerSettings.AuthenticationSettings.DisplayOrder = new List<Guid>();
			tkProfile.ComputerSettings.AuthenticationSettings.Applications = new List<LocalApplication>();
			tkProfile.ComputerSettings.AuthenticationSettings.Sites = new List<SecureBrowserSite>();

			foreach (ListViewItem item in lvApps.Items)
			{
				if (item.Tag is LocalApplication localApplication)
				{
					tkProfile.ComputerSettings.AuthenticationSettings.DisplayOrder.Add(localApplication.Id);
					tkProfile.ComputerSettings.AuthenticationSettings.Applications.Add(localApplication);
				}
				else if (item.Tag is SecureBrowserSite browserSite)
				{
					tkProfile.ComputerSettings.AuthenticationSettings.DisplayOrder.Add(browserSite.Guid);
					tkProfile.ComputerSettings.AuthenticationSettings.Sites.Add(browserSite);
				}
			}
		}

		/// <summary>
		/// Only one export type exists; with the designer's Category it is labelled "Authentication
		/// Helper Window Items".
		/// </summary>
		public override IEnumerable<(Type, string)> GetExportableItemTypes() =>
			new[] { (typeof(ExportType), Category + " Window Items") };

		/// <summary>
		/// Any other type yields nothing; the row's Text is the display name for each exported
		/// item.
		/// </summary>
		public override IEnumerable<(object, string)> GetExportableItems(Type type)
		{
			if (type == typeof(ExportType))
			{
				foreach (ListViewItem item in lvApps.Items)
				{
					if (item.Tag is LocalApplication localApplication)
					{
						yield return (new ExportType(localApplication), item.Text);
					}
					else if (item.Tag is SecureBrowserSite browserSite)
					{
						yield return (new ExportType(browserSite), item.Text);
					}
				}
			}
		}

		/// <summary>
		/// On success the item is renamed to a name no row uses and that name is returned in text;
		/// otherwise text stays empty and false is returned.
		/// </summary>
		public override bool TryImportItem(object item, out string text)
		{
			text = string.Empty;

			if (item is ExportType exportItem)
			{
				if (exportItem.LocalApplication != null)
				{
					var localApplication = exportItem.LocalApplication;

					text = ClipboardMenuHelper.FindNextName(
						localApplication.Name,
						lvApps.Items,
						(index) => $" (Copy {index})",
						(listItem, name) => listItem.Text.Equals(name, StringComparison.OrdinalIgnoreCase));

					localApplication.Name = text;

					AddApp(localApplication);

					return true;
				}
				else if (exportItem.SecureBrowserSite != null)
				{
					var browserSite = exportItem.SecureBrowserSite;

					text = ClipboardMenuHelper.FindNextName(
						browserSite.Name,
						lvApps.Items,
						(index) => $" (Copy {index})",
						(site, name) => site.Text.Equals(name, StringComparison.OrdinalIgnoreCase));

					browserSite.Name = text;

					AddSite(browserSite);

					return true;
				}
			}

			return false;
		}

		#region Private Methods

		/// <summary>
		/// Null is ignored. Subitems go in Target, then Type order, matching the column order; the
		/// designer's DisplayIndex values only show Type before Target. sbEdit_Click relies on
		/// SubItems[1] being the target.
		/// </summary>
		private void AddApp(LocalApplication localApplication)
		{
			if (localApplication != null)
			{
				var newItem = new ListViewItem()
				{
					Text = localApplication.Name,
					Tag = localApplication
				};

				newItem.SubItems.Add(localApplication.ApplicationPath);

				newItem.SubItems.Add("Application");

				lvApps.Items.Add(newItem);
			}
		}

		private void AddSite(SecureBrowserSite browserSite)
		{
			if (browserSite != null)
			{
				var newItem = new ListViewItem()
				{
					Text = browserSite.Name,
					Tag = browserSite
				};

				newItem.SubItems.Add(browserSite.Uri);

				newItem.SubItems.Add("Web Site");

				lvApps.Items.Add(newItem);
			}
		}

		/// <summary>
		/// Add stays available whenever the list is enabled; Edit and Remove also need a selection.
		/// The context menu items copy the buttons' state, and the parent Add entry is not toggled.
		/// </summary>
		private void SyncListViewOptions()
		{
			sbAddApp.Enabled = lvApps.Enabled;
			sbAddSite.Enabled = lvApps.Enabled;
			sbEdit.Enabled = lvApps.Enabled && lvApps.SelectedItems?.Count > 0;
			sbRemove.Enabled = lvApps.Enabled && lvApps.SelectedItems?.Count > 0;

			cmsAppsAddApp.Enabled = sbAddApp.Enabled;
			cmsAppsAddSite.Enabled = sbAddSite.Enabled;
			cmsAppsEdit.Enabled = sbEdit.Enabled;
			cmsAppsRemove.Enabled = sbRemove.Enabled;
		}

		#endregion Private Methods

		#region Enable/Disable Helper Window

		/// <summary>
		/// Power options and the item list take effect only with the helper window, so they are
		/// enabled exactly when it is checked.
		/// </summary>
		private void ceEnableWindow_CheckedChanged(object sender, EventArgs e)
		{
			lcPowerOptions.Enabled = ceEnableWindow.Checked;
			ceAllowLogoff.Enabled = ceEnableWindow.Checked;
			ceAllowShutdown.Enabled = ceEnableWindow.Checked;
			ceAllowRestart.Enabled = ceEnableWindow.Checked;

			lcApplications.Enabled = ceEnableWindow.Checked;
			lvApps.Enabled = ceEnableWindow.Checked;

			SyncListViewOptions();
		}

		#endregion Enable/Disable Helper Window

		#region Applications events

		/// <summary>
		/// Raised on deselection too, so Edit and Remove turn off when the selection clears.
		/// </summary>
		private void lvApps_ItemSelectionChanged(object sender, ListViewItemSelectionChangedEventArgs e)
		{
			SyncListViewOptions();
		}

		/// <summary>
		/// Activating a row (for example by double-click) opens the same editor as the Edit button.
		/// </summary>
		private void lvApps_ItemActivate(object sender, EventArgs e)
		{
			sbEdit_Click(null, null);
		}

		private void sbAddApp_Click(object sender, EventArgs e)
		{
			// A null item makes the dialog start a new application.
			var dialog = new AddEditSimpleApplication(null, currentProduct);
			if (dialog.ShowDialog() == DialogResult.OK)
			{
				AddApp(dialog.LocalApplication);
				SyncListViewOptions();
			}
		}

		private void sbAddSite_Click(object sender, EventArgs e)
		{
			var dialog = new AddEditSimpleWebSite(currentProduct, null);
			if (dialog.ShowDialog() == DialogResult.OK)
			{
				AddSite(dialog.SecureBrowserSite);
				SyncListViewOptions();
			}
		}

		/// <summary>
		/// The list allows one selection, so only the first selected row is edited. The Tag is
		/// replaced by the dialog's object, and the Type column is left as is because the kind of
		/// item does not change.
		/// </summary>
		private void sbEdit_Click(object sender, EventArgs e)
		{
			if (lvApps.SelectedItems?.Count > 0)
			{
				var stockItem = lvApps.SelectedItems[0];

				if (stockItem.Tag is LocalApplication localApp)
				{
					var dialog = new AddEditSimpleApplication(localApp, currentProduct);

					if (dialog.ShowDialog() == DialogResult.OK)
					{
						stockItem.Text = dialog.LocalApplication.Name;
						stockItem.SubItems[1].Text = dialog.LocalApplication.ApplicationPath;
						stockItem.Tag = dialog.LocalApplication;
					}
				}
				else if (stockItem.Tag is SecureBrowserSite siteApp)
				{
					var dialog = new AddEditSimpleWebSite(currentProduct, siteApp);

					if (dialog.ShowDialog() == DialogResult.OK)
					{
						stockItem.Text = dialog.SecureBrowserSite.Name;
						stockItem.SubItems[1].Text = dialog.SecureBrowserSite.Uri;
						stockItem.Tag = dialog.SecureBrowserSite;
					}
				}

				SyncListViewOptions();
			}
		}

		private void sbRemove_Click(object sender, EventArgs e)
		{
			if (lvApps.SelectedItems?.Count > 0)
			{
				// MultiSelect is off, so removing the first selected row removes the whole
				// selection.
				lvApps.Items.Remove(lvApps.SelectedItems[0]);
				SyncListViewOptions();
			}
		}

		#endregion Applications events
	}
}
