// Stand-in for the licence holders of the Xceed Zip and FTP components. They only keep the key
// they are given; nothing here checks or unlocks anything.
namespace Xceed.Zip
{
	public static class Licenser
	{
		public static string LicenseKey { get; set; }
	}
}

namespace Xceed.Ftp
{
	public static class Licenser
	{
		public static string LicenseKey { get; set; }
	}
}
