/*
 * Declares the XPO product kind for the shared license provider.
 */
namespace DevExpress.Utils.About
{
	public class XpoLicenseProvider : DXLicenseProvider {
		protected override ProductKind Kind { get { return ProductKind.XPO; }}
	}
}
