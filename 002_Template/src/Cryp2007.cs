/*
 * Declares static P/Invoke entry points into the native cryp2007.dll library, which the license
 * dialog uses to read the serialization code, submit activation codes and run transfer and
 * internet activation. None of the methods has managed logic of its own. Status comes back as
 * short or ushort values, and text comes back through StringBuilder buffers that the caller
 * allocates.
 */
using System.Runtime.InteropServices;
using System.Text;

public class Cryp2007
{
   [DllImport("cryp2007.dll")]
    public static extern short UsersUpdate();		//no parameters

	[DllImport("cryp2007.dll")]
	public static extern ushort GetRuns();		//no parameters

    [DllImport("cryp2007.dll")]
    public static extern short SetTransferCode(ushort ne);

    [DllImport("cryp2007.dll")]
    public static extern ushort GetDaysLeft();		//no parameters

    [DllImport("cryp2007.dll")]
    public static extern short SetGlobals(ushort pk, string cf);

    [DllImport("cryp2007.dll")]
    public static extern short ResetControlFile();		//no parameters

    [DllImport("cryp2007.dll")]
    public static extern short SetTrialSettings(ushort rn, ushort da, ushort us, ushort ne);

    [DllImport("cryp2007.dll")]
    public static extern short LicenseCheck(ushort ne);

    [DllImport("cryp2007.dll")]
    public static extern short IsLicensed(ushort ne);

    [DllImport("cryp2007.dll")]
    public static extern short UsersCheck();		//no parameters

    [DllImport("cryp2007.dll")]
    public static extern short CheckActivationCode(ushort ne);

	[DllImport("cryp2007.dll")]
	public static extern short TransferHardwareID();	//no parameters

	[DllImport("cryp2007.dll")]
	public static extern short GetTransferCode();		//no parameters

	/// <summary>
	/// The native side writes an ANSI string into the StringBuilder, so the caller must set its
	/// capacity before the call; CLicenseDlg passes buffers of 256 or 20 characters.
	/// </summary>
	[DllImport ("cryp2007.dll")]
	public static extern short GetEncryptedInfo 
		([MarshalAs(UnmanagedType.LPStr)] StringBuilder scode);

	[DllImport ("cryp2007.dll")]
	public static extern short SetActivationCode(string acode);

	[DllImport ("cryp2007.dll")]
	public static extern short InetGetCode 
		([MarshalAs(UnmanagedType.LPStr)] StringBuilder inetcode);

    /// <summary>
    /// CLicenseDlg treats a return value of 1 as a successful send and any other value as a
    /// connection error.
    /// </summary>
    [DllImport("cryp2007.dll")]
    public static extern short InetSendCode(string url, string path, short port, string code, string pass);		//Url / DataFile / Port / SendCode / Password as parameters

}
