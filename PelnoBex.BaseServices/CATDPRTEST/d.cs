/*
 * Defines a test wizard form and the ControlEvent type, which reads one event entry from wizard
 * XML. The form builds its XML config path from a global wizard parameter and keeps it in
 * XMLFileName. It then hands its tab control's children, that path and its own name to a
 * FormHandler. ControlEvent takes a control's XML node and pulls out the event name, the method
 * name and one ControlEventParameter per child of its parameters node.
 */
using System.Collections;
using System.Windows.Forms;
using System.Xml;
using PelnoBex.BaseServices.WizardForm;


namespace CATDPRTEST
{
	partial class frmTEST1 : System.Windows.Forms.Form
	{
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.Button cmdOK;
		private System.Windows.Forms.Button cmdCancel;
		private System.Windows.Forms.TabControl tabControl2;

		public frmTEST1( string XMLConfigFilePath)
		{
			// The passed-in path is replaced; the value used comes only from the custom wizard
			// parameter below. Example: a parameter value of C:\X gives
			// C:\X\Wizard\DPRWizardForm.Xml.
			XMLConfigFilePath = "";
			string ccatwPath = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(PelnoBex.BaseServices.Validations.ValidationHelper.ccATWPath);
			XMLConfigFilePath = System.IO.Path.Combine( System.IO.Path.Combine( ccatwPath, "Wizard"), "DPRWizardForm.Xml");
			InitializeComponent();
			this.XMLFileName=XMLConfigFilePath;
			// Runs after InitializeComponent and after XMLFileName is set; the handler object is
			// not kept in a field here.
			new FormHandler(this, tabControl2.Controls, XMLConfigFilePath, this.Name);
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Attributes
		public string XMLFileName;
		#endregion
	}
}

namespace PelnoBex.BaseServices.WizardForm
{
	#region Control Event Obj
	public class ControlEvent
	{
		#region Attributes
		private string eventname;
		private string methodname;
		private ArrayList parameters;

		#region Properties
		public string EventName
		{
			set { this.eventname = value; }
			get { return this.eventname; }
		}
		public string MethodName
		{
			set { this.methodname = value; }
			get { return this.methodname; }
		}
		public ArrayList Parameters
		{
			set { this.parameters = value; }
			get { return this.parameters; }
		}
		#endregion
		#endregion

		#region Constructors
		/// <summary>
		/// A null node or missing children give an empty EventName and MethodName and an empty,
		/// non-null Parameters list.
		/// </summary>
		public ControlEvent( XmlNode XmlControlNode )
		{
			this.EventName = GetInnerText(XmlControlNode, WizardConstants.EVENTNAME);
			this.MethodName = GetInnerText(XmlControlNode, WizardConstants.METHODNAME);
			this.Parameters = new ArrayList();
			XmlNodeList paramNodes = GetNodes(XmlControlNode, WizardConstants.PARAMETERS);
			if ((paramNodes != null) && (paramNodes.Count > 0))
				for (int j=0; j<paramNodes.Count; j++)
					this.Parameters.Add( new ControlEventParameter( paramNodes[j] ) );
		}
		#endregion

		#region Private Functions

		/// <summary>
		/// Returns the InnerXml of the first direct child with a matching name, so any markup
		/// inside it is kept as text; if nothing matches it returns "".
		/// </summary>
		private string GetInnerText(XmlNode node, string name)
		{
			if ((node != null) && (node.ChildNodes != null))
				foreach (XmlNode xn in node.ChildNodes)
					if (xn.Name == name)
						return xn.InnerXml;
			return "";
		}

		/// <summary>
		/// Returns the child list of the first matching direct child; the constructor turns each of
		/// those child nodes, whatever its node type, into a parameter.
		/// </summary>
		private XmlNodeList GetNodes(XmlNode node, string name)
		{
			if ((node != null) && (node.ChildNodes != null))
				foreach (XmlNode xn in node.ChildNodes)
					if (xn.Name == name)
						return xn.ChildNodes;
			return null;
		}

		#endregion
	}
	#endregion
}
