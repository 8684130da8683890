/*
 * Holds one hooked window message. The constructor copies a CWPRETSTRUCT read from its second
 * pointer into a Message, and a non-zero first pointer sets SentFromCurrentProcess.
 */
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Balloon.NET.Hooks
{
	public class CallWndProcHookEventArgs : EventArgs
	{
		private Message msg;
		private bool fromCurrent;

		internal CallWndProcHookEventArgs(IntPtr lparam, IntPtr wparam)
		{
			this.fromCurrent = lparam != IntPtr.Zero;
			CWPRETSTRUCT struct2 = (CWPRETSTRUCT) Marshal.PtrToStructure(wparam, typeof(CWPRETSTRUCT));
			this.msg = Message.Create(struct2.hwnd, struct2.message, struct2.wparam, struct2.lparam);
		}

		public Message Message
		{
			get
			{
				return this.msg;
			}
		}

		public bool SentFromCurrentProcess
		{
			get
			{
				return this.fromCurrent;
			}
		}

		/// <summary>
		/// Sequential layout maps these fields in declaration order onto the memory PtrToStructure
		/// reads, so reordering them shifts every value.
		/// </summary>
		[StructLayout(LayoutKind.Sequential)]
		internal class CWPRETSTRUCT
		{
			public IntPtr lparam;
			public IntPtr wparam;
			public int message;
			public IntPtr hwnd;
		}
	}
}
