/*
 * Declares a layered contract for a profile editor that exposes a Windows Forms Control, creates,
 * loads and saves profiles as strings or files, and raises ConfigurationChanged. IProfileEditor2
 * adds a description to loading, and IProfileEditor3 adds an import/export capability flag and
 * dialog.
 */
using System;
using System.Windows.Forms;

namespace PrileRex.Management.Common
{
	public interface IProfileEditor
    {
		void NewProfile(string profileName);

		void LoadProfile(string profileName, int profileRevision, string revisionNotes, string profileData);

        void LoadProfileFromFile(string fileName);

		string SaveProfile();

		void SaveProfileToFile(string fileName);


		event EventHandler ConfigurationChanged;

		bool LicensingRequired { get; set; }

		Control Control { get; }

		bool ReadonlyProfileDetails { get; set; }
    }

	public interface IProfileEditor2 : IProfileEditor
    {
		void LoadProfile(string profileName, int profileRevision, string revisionNotes, string profileDescription, string profileData);

		string ProfileDescription { get; set; }
	}

	public interface IProfileEditor3 : IProfileEditor2, IProfileEditor
	{
		bool CanImportExport { get; }

		void ShowImportExportDialog();
	}
}
