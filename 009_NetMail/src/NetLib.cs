// C# declarations of the native netlib30 library (mail and FTP/HTTP upload), under the
// names and forms the C# parts call; global namespace, compiled into 009 and 002 by a linked Compile item.
using System;
using System.Runtime.InteropServices;

public class NetLib
{
	// Structures define
	[StructLayout(LayoutKind.Sequential, Pack = 1)]
	public struct NXC_ServerInfoA
	{
		/// <summary>
		/// Sequential layout with Pack = 1 puts the fields in declared order with no padding, so
		/// Marshal.SizeOf gives 4 + 4 + 256 + 4 + 128 + 128 = 524 bytes; the enum field is
		/// marshalled as a 4-byte int.
		/// </summary>
		public int dwSize;
		public NXC_Services serviceType;
		/// <summary>
		/// The ByValArray byte arrays are copied inline as fixed buffers of SizeConst bytes, so
		/// each array should be allocated at exactly that length, and any text must already be
		/// encoded to bytes by the caller.
		/// </summary>
		[MarshalAs(UnmanagedType.ByValArray, SizeConst = 256)]
		public byte[] szServerAddress;
		public int nPort;
		[MarshalAs(UnmanagedType.ByValArray, SizeConst = 128)]
		public byte[] szUser;
		[MarshalAs(UnmanagedType.ByValArray, SizeConst = 128)]
		public byte[] szPassword;
	}

	/// <summary>
	/// This is the same layout as NXC_ServerInfoA without the service field, which gives 4 + 256 +
	/// 4 + 128 + 128 = 520 bytes.
	/// </summary>
	[StructLayout(LayoutKind.Sequential, Pack = 1)]
	public struct NXC_ProxyInfoA
	{
		public int dwSize;
		[MarshalAs(UnmanagedType.ByValArray, SizeConst = 256)]
		public byte[] szServerAddress;
		public int nPort;
		[MarshalAs(UnmanagedType.ByValArray, SizeConst = 128)]
		public byte[] szUser;
		[MarshalAs(UnmanagedType.ByValArray, SizeConst = 128)]
		public byte[] szPassword;
	}

	[StructLayout(LayoutKind.Sequential, Pack = 1)]
	public struct NXC_SMTPInfoA
	{
		/// <summary>
		/// This is the proxy layout plus a trailing nFlags int, which gives 524 bytes.
		/// </summary>
		public int dwSize;
		[MarshalAs(UnmanagedType.ByValArray, SizeConst = 256)]
		public byte[] szServerAddress;
		public int nPort;
		[MarshalAs(UnmanagedType.ByValArray, SizeConst = 128)]
		public byte[] szUser;
		[MarshalAs(UnmanagedType.ByValArray, SizeConst = 128)]
		public byte[] szPassword;
		public int nFlags;
	}

	// Enums define
	public enum NXC_RetErr
	{
		/// <summary>
		/// Success is the only named result, so an int return is tested against (int)nxcNoErr.
		/// </summary>
		nxcNoErr = 0
	}

	public enum NXC_Services
	{
		Service_HTTP = 0,
		Service_HTTPS = 1,
		Service_FTP = 2
	}

	public enum NXC_ProxyTypes
	{
		/// <summary>
		/// These numbers reach native code as plain ints, so renumbering them changes what is sent;
		/// 2 has no name here.
		/// </summary>
		ProxyType_PreConfig = 0,
		ProxyType_Direct = 1,
		ProxyType_Proxy = 3
	}

	public enum NXC_MailRecipient
	{
		Recipient_Author = 0,
		Recipient_To = 1,
		Recipient_Cc = 2,
		Recipient_BCc = 3
	}

	public enum NXC_MailType
	{
		MailType_Client = 0,
		MailType_SMTP = 1
	}

	public enum NXC_MailSMTPFlags
	{
		/// <summary>
		/// The two values are separate bits (1 and 2), so they can be ORed and cast to int for
		/// NXC_SMTPInfoA.nFlags.
		/// </summary>
		SMTP_NeedBasicAuth = 1,
		SMTP_NeedSecureAuth = 2
	}

	public enum NXC_MailSendFlags
	{
		/// <summary>
		/// This value is passed through the int flags parameter of NXC_Mail_Send.
		/// </summary>
		Mail_ShowDialog = 8
	}

	// DLL Import
	[DllImport("netlib30")]
	public static extern int NXC_Mail_Init(out int mail, NXC_MailType type, ref NXC_SMTPInfoA smtp);
	/// <summary>
	/// The int handle filled by NXC_Mail_Init is the first argument of every mail call and is
	/// released by NXC_Mail_Free; with no CharSet given, string arguments are marshalled as ANSI
	/// char pointers.
	/// </summary>
	[DllImport("netlib30")]
	public static extern void NXC_Mail_Free(int mail);
	[DllImport("netlib30")]
	public static extern int NXC_Mail_SetRecipientsA(int mail, NXC_MailRecipient recp_type, string recps);
	[DllImport("netlib30")]
	public static extern int NXC_Mail_SetSubjectA(int mail, string lpszSubject);
	[DllImport("netlib30")]
	public static extern int NXC_Mail_AddAttachmentA(int mail, string lpszFile, string lpszAlias, string lpszMime);
	[DllImport("netlib30")]
	public static extern int NXC_Mail_SetContentA(int mail, string lpContent);
	[DllImport("netlib30")]
	public static extern int NXC_Mail_Send(int mail, int flags);

	/// <summary>
	/// Both structs go by reference even when proxyType does not use a proxy, so a NXC_ProxyInfoA
	/// value is always supplied.
	/// </summary>
	[DllImport("netlib30")]
	public static extern int NXC_xTP_Init(out int xtp, ref NXC_ServerInfoA server, NXC_ProxyTypes proxyType, ref NXC_ProxyInfoA proxy);
	[DllImport("netlib30")]
	public static extern void NXC_xTP_Free(int xtp);
	[DllImport("netlib30")]
	public static extern int NXC_xTP_SetHeaderA(int xtp, string name, string svalue);
	[DllImport("netlib30")]
	public static extern int NXC_xTP_SetFieldA(int xtp, string name, string value);
	[DllImport("netlib30")]
	public static extern int NXC_xTP_AddFileA(int xtp, string field_name, string file_name, string dest_name);
	[DllImport("netlib30")]
	public static extern int NXC_xTP_Send(int xtp, int flags);

	/// <summary>
	/// The message is written into the caller's byte[] buf, and maxlen bounds how much may be
	/// written.
	/// </summary>
	[DllImport("netlib30")]
	public static extern int NXC_Err_FormatErrorCode(int errorcode, byte[] buf, int maxlen);
}
