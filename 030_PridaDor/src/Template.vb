' Produces the C# source of an ASP.NET application class named Global by pushing fixed lines of
' text through the supplied generator's Write and WriteLine calls. The only variable input is the
' namespace, read from the generator's Parameters under the key "Namespace". Everything else,
' including indentation tabs and XML doc comments, is emitted literally, so the output changes
' only when these string literals change.
Imports PelnoBex.SchemaHandler
Imports PelnoBex.BaseServices
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

Public Class Template

    ''' <summary>
    ''' Writes the whole file in one pass, top to bottom, so the order of calls here is the order of
    ''' lines in the output. Generator is never reassigned here, so passing it ByRef changes nothing
    ''' for the caller.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
        Generator.WriteLine("using System;")
        Generator.WriteLine("using System.Collections;")
        Generator.WriteLine("using System.ComponentModel;")
        Generator.WriteLine("using System.Web;")
        Generator.WriteLine("using System.Web.SessionState;")
        Generator.WriteLine("")
        ' Write leaves the line open so the namespace value lands on the same line, and the empty
        ' WriteLine after it closes that line before the opening brace.
        Generator.Write("namespace ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine("")
        ' This brace and the class brace on the next block are closed by the last two lines
        ' written, so adding or removing sections must keep the emitted braces balanced.
        Generator.WriteLine("{")
        Generator.WriteLine("	/// <summary>")
        Generator.WriteLine("	/// Summary description for Global.")
        Generator.WriteLine("	/// </summary>")
        ' The emitted class is partial, so other partial parts of Global in the same namespace
        ' compile into one type.
        Generator.WriteLine("	public partial class Global : System.Web.HttpApplication")
        Generator.WriteLine("	{")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Public constructor")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		public Global()")
        Generator.WriteLine("		{")
        ' The emitted constructor calls the InitializeComponent method written near the end;
        ' dropping either one without the other leaves the generated code unable to compile.
        Generator.WriteLine("			InitializeComponent();")
        Generator.WriteLine("		}	")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Application start event handler")
        Generator.WriteLine("		/// </summary>")
        ' In a Visual Basic string a doubled quote emits one quote, so the output reads
        ' name="sender".
        Generator.WriteLine("		/// <param name=""sender"">Sender of the event</param>")
        Generator.WriteLine("		/// <param name=""e"">Event arguments</param>")
        ' ASP.NET binds these handlers by their Application_ and Session_ names and signatures, so
        ' the emitted names must stay exactly as written.
        Generator.WriteLine("		protected void Application_Start(Object sender, EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			// force iis to handle cached images correctly")
        Generator.WriteLine("			HttpContext _context = HttpContext.Current;")
        ' The only handler with a body: at application start it appends the post-check and
        ' pre-check directives to the response's Cache-Control header through
        ' AppendCacheExtension, using the current HttpContext.
        Generator.WriteLine("			_context.Response.Cache.AppendCacheExtension(""post-check=900,pre-check=3600"");")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Session start event handler")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender"">Sender of the event</param>")
        Generator.WriteLine("		/// <param name=""e"">Event arguments</param>")
        ' This and the handlers that follow are emitted with empty bodies, each kept as a place to
        ' add behaviour in the generated class.
        Generator.WriteLine("		protected void Session_Start(Object sender, EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Application begin request event handler")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender"">Sender of the event</param>")
        Generator.WriteLine("		/// <param name=""e"">Event arguments</param>")
        Generator.WriteLine("		protected void Application_BeginRequest(Object sender, EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Application end request event handler")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender"">Sender of the event</param>")
        Generator.WriteLine("		/// <param name=""e"">Event arguments</param>")
        Generator.WriteLine("		protected void Application_EndRequest(Object sender, EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Application authentication request event handler")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender"">Sender of the event</param>")
        Generator.WriteLine("		/// <param name=""e"">Event arguments</param>")
        Generator.WriteLine("		protected void Application_AuthenticateRequest(Object sender, EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Application error event handler")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender"">Sender of the event</param>")
        Generator.WriteLine("		/// <param name=""e"">Event arguments</param>")
        Generator.WriteLine("		protected void Application_Error(Object sender, EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Session end event handler")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender"">Sender of the event</param>")
        Generator.WriteLine("		/// <param name=""e"">Event arguments</param>")
        Generator.WriteLine("		protected void Session_End(Object sender, EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Application end event handler")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender"">Sender of the event</param>")
        Generator.WriteLine("		/// <param name=""e"">Event arguments</param>")
        Generator.WriteLine("		protected void Application_End(Object sender, EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        ' The region markers are emitted as plain text and only group the InitializeComponent
        ' method in the generated file.
        Generator.WriteLine("		#region Web Form Designer generated code")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Required method for Designer support - do not modify")
        Generator.WriteLine("		/// the contents of this method with the code editor.")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		private void InitializeComponent()")
        ' The trailing spaces inside this literal are copied into the output unchanged, as are the
        ' tabs used for indentation throughout.
        Generator.WriteLine("		{    ")
        Generator.WriteLine("		}")
        Generator.WriteLine("		#endregion")
        Generator.WriteLine("	}")
        ' Closes the namespace opened after the namespace name was written.
        Generator.WriteLine("}")
    End Sub

End Class
