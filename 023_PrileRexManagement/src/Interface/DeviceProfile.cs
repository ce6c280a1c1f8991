/*
 * Mutable data holder for one device profile: a Guid identifier, product type, name, revision
 * number and notes, description, license string and the profile data, all as settable properties.
 */
using System;
using PrileRex.Core.Products;

namespace PrileRex.Management.Interface
{
	public class DeviceProfile
	{
		public Guid ProfileId { get; set; }

		public ProductType ProductType { get; set; }

		public string ProfileName { get; set; }

		public int ProfileRevision { get; set; }

		public string RevisionNotes { get; set; }

		public string ProfileDescription { get; set; }

		public string LicenseString { get; set; }

		public string ProfileData { get; set; }
	}
}
