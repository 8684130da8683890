using System;
using System.IO;
using System.Text;
using System.Web;
using System.Web.Configuration;
using System.Web.Hosting;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.HtmlControls;

namespace Cyralor.Framework.Tests
{
	/// <summary>
	/// Just enough of an ASP.NET host in the test AppDomain for pages, controls and the session to work under Mono.
	/// </summary>
	public static class WebHost
	{
		public static readonly string AppPath = Path.Combine(Path.GetTempPath(), "cyralor-tests-web-" + Environment.UserName);

		static WebHost()
		{
			Directory.CreateDirectory(AppPath);
			AppDomain.CurrentDomain.SetData(".appPath", AppPath + "/");
			AppDomain.CurrentDomain.SetData(".appVPath", "/");
			AppDomain.CurrentDomain.SetData(".appId", "cyralor-tests");
			AppDomain.CurrentDomain.SetData(".hostingVirtualPath", "/");
			AppDomain.CurrentDomain.SetData(".hostingInstallDir", Path.GetDirectoryName(typeof(HttpContext).Assembly.Location));
			// From here on System.Web's configuration system serves ConfigurationManager; install it now, before any
			// test adds to its sections.
			WebConfigurationManager.GetSection("connectionStrings");
		}

		public static void Init()
		{
		}

		/// <summary>
		/// A GET context with its own session, set as HttpContext.Current.
		/// </summary>
		public static HttpContext NewSessionContext()
		{
			HttpContext context = new HttpContext(new HttpRequest("default.aspx", "http://localhost/default.aspx", ""), new HttpResponse(new StringWriter()));
			SessionStateUtility.AddHttpSessionStateToContext(context, new HttpSessionStateContainer(Guid.NewGuid().ToString("N"),
				new SessionStateItemCollection(), new HttpStaticObjectsCollection(), 20, true, HttpCookieMode.UseCookies, SessionStateMode.InProc, false));
			HttpContext.Current = context;
			return context;
		}

		/// <summary>
		/// Posts a multipart form (fields and at most one file) to the page and runs its whole life cycle.
		/// </summary>
		public static void Post(Page page, string[] fields, string fileField, string fileName, string fileContent)
		{
			string boundary = "cyralorboundary";
			StringBuilder body = new StringBuilder();
			for (int i = 0; i < fields.Length; i += 2)
			{
				body.Append("--" + boundary + "\r\nContent-Disposition: form-data; name=\"" + fields[i] + "\"\r\n\r\n" + fields[i + 1] + "\r\n");
			}
			if (fileField != null)
			{
				body.Append("--" + boundary + "\r\nContent-Disposition: form-data; name=\"" + fileField + "\"; filename=\"" + fileName + "\"\r\nContent-Type: text/plain\r\n\r\n" + fileContent + "\r\n");
			}
			body.Append("--" + boundary + "--\r\n");
			PostRequest request = new PostRequest(Encoding.ASCII.GetBytes(body.ToString()), "multipart/form-data; boundary=" + boundary);
			HttpContext context = new HttpContext(request);
			HttpContext.Current = context;
			((IHttpHandler)page).ProcessRequest(context);
		}

		private class PostRequest : SimpleWorkerRequest
		{
			private readonly byte[] body;
			private readonly string contentType;

			public PostRequest(byte[] body, string contentType) : base("default.aspx", "", new StringWriter())
			{
				this.body = body;
				this.contentType = contentType;
			}

			public override string GetHttpVerbName() { return "POST"; }
			public override string GetKnownRequestHeader(int index)
			{
				if (index == HeaderContentType) return contentType;
				if (index == HeaderContentLength) return body.Length.ToString();
				return base.GetKnownRequestHeader(index);
			}
			public override byte[] GetPreloadedEntityBody() { return body; }
			public override int GetPreloadedEntityBodyLength() { return body.Length; }
			public override int GetTotalEntityBodyLength() { return body.Length; }
			public override bool IsEntireEntityBodyIsPreloaded() { return true; }
			public override int ReadEntityBody(byte[] buffer, int size) { return 0; }
		}
	}

	/// <summary>
	/// A page holding one control inside its server form, running an action at Load as a generated page's handler does.
	/// </summary>
	public class HostPage : Page
	{
		private readonly Control child;
		private readonly Action action;
		public Exception Error;

		public HostPage(Control child, Action action)
		{
			this.child = child;
			this.action = action;
		}

		protected override void OnInit(EventArgs e)
		{
			base.OnInit(e);
			HtmlForm form = new HtmlForm();
			form.ID = "form1";
			Controls.Add(form);
			form.Controls.Add(child);
		}

		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);
			// Mono fills Request.Params lazily while it is read; read it once so that code enumerating it sees it complete.
			foreach (string key in Request.Params.AllKeys) { if (key != null) { string value = Request[key]; } }
			try
			{
				action();
			}
			catch (Exception ex)
			{
				Error = ex;
			}
		}
	}
}
