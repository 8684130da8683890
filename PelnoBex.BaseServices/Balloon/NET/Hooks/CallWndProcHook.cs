/*
 * Each hook callback's two pointer arguments become a CallWndProcHookEventArgs, which is passed
 * with this hook as sender to Parent.OnCallWndProcHook.
 */
using System;
using Balloon.NET.Hooks;

namespace Balloon.NET.Hooks
{
	internal class CallWndProcHook : Hook
	{
		internal CallWndProcHook()
		{
		}

		protected override void InvokeHookEvent(int code, IntPtr wparam, IntPtr lparam)
		{
			CallWndProcHookEventArgs e = new CallWndProcHookEventArgs(wparam, lparam);
			this.Parent.OnCallWndProcHook(this, e);
		}
	}
}
