/*
 * Logs on a Windows account with LogonUser and impersonates it on the current thread. It holds the
 * token and the impersonation context until RevertImpersonation or the finalizer releases them.
 */
using System;
namespace App.Records
{
	using System.Runtime.InteropServices;
	using System.Security.Principal;
	using Microsoft.Win32.SafeHandles;
	using nsoftware.Sys.Internal.Public;
	internal sealed class WindowsImpersonator
	{
		[DllImport("advapi32.dll", SetLastError = true)]
		public static extern bool LogonUser(string userName, string domain, string password, int logonType, int logonProvider, out IntPtr token);
		[DllImport("kernel32.dll", CharSet = CharSet.Auto)]
		internal static extern bool CloseHandle(IntPtr handle);
		/// <summary>
		/// Undoes any earlier impersonation first. A name like "ab\cd" splits at the first
		/// backslash into domain "ab" and user "cd"; without a backslash the domain stays empty. A
		/// zero token after the call is treated as failure and throws CSystemException.
		/// </summary>
		internal void ImpersonateUser(string userName, string password)
		{
			this.RevertImpersonation();
			string domain = "";
			int separator = userName.IndexOf("\\");
			if ((new bool[]
			{
				separator > -1
			})[0])
			{
				domain = userName.Substring(0, separator);
				userName = userName.Substring(separator + 1);
			}
			IntPtr intPtr;
			WindowsImpersonator.LogonUser(userName, domain, password, 3, 0, out intPtr);
			this.token = intPtr;
			if ((new bool[]
			{
				this.token == IntPtr.Zero
			})[0])
			{
				throw new CSystemException();
			}
			this.context = WindowsIdentity.Impersonate(this.token);
		}
		/// <summary>
		/// Undoes the context, closes the token handle, then resets both fields, so a second call
		/// finds nothing to release.
		/// </summary>
		internal void RevertImpersonation()
		{
			if ((new bool[]
			{
				this.context != null
			})[0])
			{
				this.context.Undo();
			}
			this.context = null;
			if ((new bool[]
			{
				this.token != IntPtr.Zero
			})[0])
			{
				WindowsImpersonator.CloseHandle(this.token);
			}
			this.token = IntPtr.Zero;
		}
		~WindowsImpersonator()
		{
			this.RevertImpersonation();
		}
		private IntPtr token = IntPtr.Zero;
		private WindowsImpersonationContext context;
	}
}
