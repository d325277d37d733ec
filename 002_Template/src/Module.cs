/// <summary>
/// The native instance handle that WinMain's signature names; nothing reads it.
/// </summary>
internal struct HINSTANCE__ { }

internal class Module
{
	/// <summary>
	/// Every binding uses the default Winapi calling convention and returns a short status. The
	/// sbyte* parameters are raw pointers, so callers must pass pinned, null-terminated buffers
	/// that stay valid for the whole call.
	/// </summary>
	[System.Runtime.InteropServices.DllImport("cryp2007.dll")]
	public static extern short GetRuns();
	[System.Runtime.InteropServices.DllImport("cryp2007.dll")]
	public static extern short GetDaysLeft();
	[System.Runtime.InteropServices.DllImport("cryp2007.dll")]
	public unsafe static extern short InetGetCode(sbyte* inetcode);
	[System.Runtime.InteropServices.DllImport("cryp2007.dll")]
	public unsafe static extern short InetSendCode(sbyte* url, sbyte* path, short port, sbyte* code, sbyte* pass);
	[System.Runtime.InteropServices.DllImport("cryp2007.dll")]
	public unsafe static extern short GetEncryptedInfo(sbyte* scode);
	[System.Runtime.InteropServices.DllImport("cryp2007.dll")]
	public unsafe static extern short SetActivationCode(sbyte* acode);
	[System.Runtime.InteropServices.DllImport("cryp2007.dll")]
	public static extern short GetTransferCode();
	[System.Runtime.InteropServices.DllImport("cryp2007.dll")]
	public static extern short TransferHardwareID();
	[System.Runtime.InteropServices.DllImport("cryp2007.dll")]
	public static extern short CheckActivationCode(short ne);
	[System.Runtime.InteropServices.DllImport("cryp2007.dll")]
	public static extern short UsersCheck();
	[System.Runtime.InteropServices.DllImport("cryp2007.dll")]
	public static extern short ResetControlFile();
	[System.Runtime.InteropServices.DllImport("cryp2007.dll")]
	public static extern short IsLicensed(short ne);
	[System.Runtime.InteropServices.DllImport("cryp2007.dll")]
	public static extern short LicenseCheck(short ne);
	[System.Runtime.InteropServices.DllImport("cryp2007.dll")]
	public static extern short SetTrialSettings(short rn, short da, short us, short ne);
	[System.Runtime.InteropServices.DllImport("cryp2007.dll")]
	public unsafe static extern short SetGlobals(short pk, sbyte* cf);
	[System.Runtime.InteropServices.DllImport("cryp2007.dll")]
	public static extern short SetTransferCode(short ne);
	[System.Runtime.InteropServices.DllImport("cryp2007.dll")]
	public static extern short UsersUpdate();

	// Windows Forms needs a single-threaded apartment for OLE features such as the clipboard,
	// drag-and-drop and common dialogs. The apartment must be set before the thread starts, so
	// [STAThread] on Main sets it.
	[System.STAThread]
	public unsafe static int Main()
	{
		return WinMain(null, null, null, 0);
	}

	public unsafe static int WinMain(HINSTANCE__* hInstance, HINSTANCE__* hPrevInstance, sbyte* lpCmdLine, int nCmdShow)
	{
		System.Windows.Forms.Application.Run(new Template.Form1());
		// Run blocks until Form1 closes, so 0 is returned only after the main window is gone.
		return 0;
	}
}
