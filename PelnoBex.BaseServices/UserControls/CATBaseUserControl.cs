//----------------------------------------------------------
//CATBaseUserControl.cs
//Contains user control functions for base wizard interaction
//This user control include functions and properties common to 
//all CAT User Controls
//---------------------------------------------------------
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Xml;
using System.Collections;

namespace PelnoBex.BaseServices.UserControls
{
	/// <summary>
	/// CATBaseUserControl
	/// </summary>
	public class CATBaseUserControl : System.Windows.Forms.UserControl, BaseServices.Common.IWizardUserControl
	{
		/// <summary>
		/// Disposed in Dispose only when it is non-null; nothing shown here assigns it.
		/// </summary>
		private System.ComponentModel.Container components=null;

		#region "Properties"
		private bool _InWorkBench = true;
		/// <summary>
		/// Gets/sets whether the control is being displayed in the IDE (as opposed to having been placed on the wizard at runtime)
		/// </summary>  
		public bool InWorkBench
		{
			get { return _InWorkBench; }
			// Every assignment, whatever its value, walks the child controls and attaches another
			// click handler, and none are detached here. Setting the property twice therefore
			// makes one subcontrol click call ctrl_Click twice.
			set
			{
				try
				{
					_InWorkBench = value;
					AddControlClickEventHandlers(this);
				}
				catch (System.Exception ex)
				{
					ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				}
			}
		}
		/// <summary>
		/// Gets/sets whether the control value should be automatically read/updated in the global parameters
		/// </summary>
		public bool AutoSerialise { get; set; } = true;
		/// <summary>
		/// Gets/sets the control value
		/// </summary>
		public object ParameterValue { get; set; }
		/// <summary>
		/// Gets/sets the parameter type
		/// </summary>
		public string ParameterType { get; set; } = Constants.ParameterTypeString();
		/// <summary>
		/// Gets/sets the control events
		/// </summary>
		public ArrayList ControlEvents { get; set; }
		#endregion

		/// <summary>
		/// Passed to ControlEventRaiser for every raised event. It stays null when the
		/// parameterless constructor is used.
		/// </summary>
		protected BaseServices.WizardForm.BaseWizard RootForm = null;
		/// <summary>
		/// Holds the control's XML definition once SetCATBaseUserControlParams has run; until then
		/// it is null.
		/// </summary>
		protected XmlNode XmlControlNode;
		/// <summary>
		/// Maps element name to inner text from the XML definition, for example "Left" to "10".
		/// Only the first occurrence of each name is kept.
		/// </summary>
		protected SortedList ControlAttributes = new SortedList();
		/// <summary>
		/// Name of an event element in a control's XML definition.
		/// </summary>
		protected const string C_Node_Event = Constants.cEVENT;

		#region "Constructors/Destructors"

		public CATBaseUserControl(BaseServices.WizardForm.BaseWizard objRootForm)
		{
			RootForm = objRootForm;
			InitializeComponent();    
		}

		public CATBaseUserControl() 
		{
			RootForm = null;
			InitializeComponent();    
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing) if (components != null) components.Dispose();
			base.Dispose(disposing); 
		}

		
		#region CATBaseUserControl
		private void InitializeComponent()
		{
			this.SuspendLayout();
			// 
			// CATBaseUserControl
			// 
			this.Name = Constants.BaseUserControlName();
			this.Size = new System.Drawing.Size(808, 512);
            this.Click += new System.EventHandler(this.CATBaseUserControl_Click);
            this.ResumeLayout(false);

		}
		#endregion CATBaseUserControl

		#endregion "Constructors/Destructors"

		#region "Virtual Methods"

		/// <summary>
		/// Writes ParameterValue to the global parameter cache, using the control's Tag text as the
		/// key. It does nothing when AutoSerialise is off, when the Tag is missing or empty, or
		/// when ParameterValue is null, so any value already cached stays. A ParameterType that
		/// matches none of the three branches is skipped silently, and a failed cast is logged
		/// rather than thrown.
		/// </summary>
		virtual public void SaveParameters()
		{
			try
			{
				if (!AutoSerialise)
					return;

				string strParamTag = "";
				try
				{
					// A null Tag makes ToString throw, and the catch turns that into an empty key.
					strParamTag = Tag.ToString();
				}
				catch
				{
					strParamTag = "";
				}
				if ((strParamTag!="") && (ParameterValue != null))
				{
					if (ParameterType == Constants.ParameterTypeBoolean())
					{
						// Booleans are stored as bool.ToString, which gives "True" or "False".
						// SetParameters reads them back by comparing against bool.TrueString, so
						// the two methods round-trip.
						bool bValue = (bool)ParameterValue;
						BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(strParamTag, bValue.ToString());
					}
					else if (ParameterType == Constants.ParameterTypeString())
						BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(strParamTag, ParameterValue.ToString());
					else if (ParameterType == Constants.ParameterTypeDataSet())
					{
						System.Data.DataSet ds = (System.Data.DataSet)ParameterValue;
						BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(strParamTag, ds);
					}
				}
			}
			catch (System.Exception ex)
			{
				ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}

		/// <summary>
		/// Reverses SaveParameters. It reads the cached value under the Tag key into ParameterValue
		/// and converts it according to ParameterType. It runs under the same AutoSerialise and
		/// empty-tag guards.
		/// </summary>
		virtual public void SetParameters()
		{
			try
			{
				if (!AutoSerialise)
					return;

				string strParamTag = "";
				try
				{
					strParamTag = Tag.ToString();
				}
				catch
				{
					strParamTag = "";
				}
				if (strParamTag!="")
				{
					if (ParameterType == Constants.ParameterTypeBoolean())
					{
						// The comparison is exact and case-sensitive. A missing entry or any text
						// other than "True" yields false.
						ParameterValue = (BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(strParamTag) == bool.TrueString);
					}
					else if (ParameterType == Constants.ParameterTypeString())
					{
						ParameterValue = BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(strParamTag);
					}
					else if (ParameterType == Constants.ParameterTypeDataSet())
					{
						System.Data.DataSet ds = (System.Data.DataSet)BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamObject(strParamTag);
						ParameterValue = ds;
					}
				}
			}
			catch (System.Exception ex)
			{
				ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}

		#region "Read parameter values from XML Control Definition"
		/// <summary>
		/// Records the definition node and copies simple settings into ControlAttributes, then
		/// parses the event list. A child counts as a setting when it has exactly one child node,
		/// which covers both a text value and a single nested element. Children that are empty or
		/// have several child nodes are skipped.
		/// </summary>
		protected void SetCATBaseUserControlParams(XmlNode XmlBaseNode)
		{
			try
			{
				this.XmlControlNode = XmlBaseNode;

				if (XmlBaseNode.HasChildNodes)
				{
					foreach (XmlNode node in XmlBaseNode.ChildNodes)
					{
						if (node.ChildNodes.Count == 1)
						{
							string strParamName = node.Name;
							string strParamValue = node.InnerText;
							// This check keeps the first value of a repeated element.
							// SortedList.Add would throw on a duplicate key, and the outer catch
							// would then abandon the remaining children and skip event parsing.
							if (this.ControlTagExists(strParamName) == false)
								ControlAttributes.Add(strParamName, strParamValue);
						}
					}
				}

				// Reads from the stored node, so events are parsed even when there were no simple
				// settings.
				ControlEvents = this.GetControlEvents(XmlControlNode);
			}
			catch (System.Exception ex)
			{
				ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}

        /// <summary>
        /// SortedList.ContainsKey throws on a null key; that exception is logged and the method
        /// returns false.
        /// </summary>
        protected bool ControlTagExists(string TagName)
        {
            try
            {
                return ControlAttributes.ContainsKey(TagName);
            }
            catch (System.Exception ex)
            {
                ExceptionHandler.ExceptionLogger.PublishCATException(ex);
            }
            return false;
        }

        /// <summary>
        /// A missing key yields null from the SortedList and so returns "". A non-string value
        /// fails the cast, which is swallowed, and also returns "".
        /// </summary>
        public string GetControlTagValueString(string TagName)
        {
            string strValue = "";
            try
            {
                strValue = (string)ControlAttributes[TagName];
            }
            catch { }
            if (strValue == null) strValue = "";
            return strValue;
        }

        /// <summary>
        /// Goes through GetControlTagValueString, so a missing tag parses "" and returns 0. For
        /// example "12" gives 12, while "12px" or an empty value gives 0.
        /// </summary>
        protected int GetControlTagValueInt(string TagName)
        {
            int intVal = 0;
            string strAttVal = GetControlTagValueString(TagName);
            try
            {
                intVal = int.Parse(strAttVal);
            }
            catch { }
            return intVal;
        }

        /// <summary>
        /// Upper-cases the text first, so the match against Constants.UpperCaseTrue() ignores case.
        /// A missing tag gives false.
        /// </summary>
        protected bool GetControlTagValueBool(string TagName)
        {
            bool isTrue = false;
            string strTrue = GetControlTagValueString(TagName).ToUpper();
            if (strTrue == Constants.UpperCaseTrue()) isTrue = true;
            return isTrue;
        }
        #endregion

        #region "Raise control events"

        /// <summary>
        /// Raise beforenext control events
        /// </summary>
        /// <returns>true on success false otherwise</returns>
        virtual public bool OnNextClick()
        {
            // Raises only the events whose lower-cased name equals the before-next constant, and
            // only outside the workbench. It always returns true. Unlike WizardPageEnter,
            // exceptions from the raiser reach the caller.
            if (!InWorkBench && ControlEvents != null)
            {
                foreach (BaseServices.WizardForm.ControlEvent evt in ControlEvents)
                {
                    if (evt.EventName.ToLower() == Constants.EventBeforeNext())
                    {
                        BaseServices.Common.ControlEventRaiser.RaiseEvent(evt, RootForm);
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Raise before show page control events
        /// </summary>
        virtual public void WizardPageEnter()
        {
            // Failures while raising are logged, so one failing event stops the remaining events
            // for this call without stopping the page change.
            try
            {
                if (!InWorkBench && ControlEvents != null)
                {
                    //raise custom control events
                    foreach (BaseServices.WizardForm.ControlEvent evt in ControlEvents)
                    {
                        if (evt.EventName.ToLower() == Constants.EventBeforeShowPage())
                        {
                            BaseServices.Common.ControlEventRaiser.RaiseEvent(evt, RootForm);
                        }
                    }
                }
            }
            catch (System.Exception ex)
            {
                ExceptionHandler.ExceptionLogger.PublishCATException(ex);
            }
        }

        /// <summary>
        /// Raise before wizard exit control events
        /// </summary>
        virtual public void WizardPageLeave()
        {
            try
            {
                if (!InWorkBench && ControlEvents != null)
                {
                    //raise custom control events
                    foreach (BaseServices.WizardForm.ControlEvent evt in ControlEvents)
                    {
                        if (evt.EventName.ToLower() == Constants.EventBeforeLeavePage())
                        {
                            BaseServices.Common.ControlEventRaiser.RaiseEvent(evt, RootForm);
                        }
                    }
                }
            }
            catch (System.Exception ex)
            {
                ExceptionHandler.ExceptionLogger.PublishCATException(ex);
            }
        }

        /// <summary>
        /// Raise beforeback control events
        /// </summary>
        /// <returns>true on success false otherwise</returns>
        virtual public bool OnBackClick()
        {
            // Mirrors OnNextClick for the before-back event, with the same workbench guard, the
            // same constant true result and the same uncaught raiser exceptions.
            if (!InWorkBench && ControlEvents != null)
            {
                foreach (BaseServices.WizardForm.ControlEvent evt in ControlEvents)
                {
                    if (evt.EventName.ToLower() == Constants.EventBeforeBack())
                    {
                        BaseServices.Common.ControlEventRaiser.RaiseEvent(evt, RootForm);
                    }
                }
            }
            return true;
        }

        #endregion

        #region Get/Raise Control Events

        /// <summary>
        /// Gets the control events (event type and destination script)
        /// </summary>
        /// <param name="XmlBaseNode">Xml node to extract event data from</param>
        /// <returns>array of control events</returns>
        protected ArrayList GetControlEvents(XmlNode XmlBaseNode)
        {
            XmlNodeList NodeList;
            ArrayList events = new ArrayList();

            try
            {
                if (XmlBaseNode.HasChildNodes)
                {
                    NodeList = XmlBaseNode.ChildNodes;
                    for (int i = 0; (i <= NodeList.Count - 1); i++)
                    {
                        XmlNode node;
                        // Indexes the same list held in NodeList.
                        node = XmlBaseNode.ChildNodes[i];
                        if (node.Name == Constants.ControlEventsNodeName())
                            this.GetControlEvents(node, events);
                    }
                }
            }
            catch (System.Exception ex)
            {
                ExceptionHandler.ExceptionLogger.PublishCATException(ex);
            }

            return events;
        }

        /// <summary>
        /// Gets the control events (event type and destination script)
        /// </summary>
        /// <param name="XmlBaseNode">Xml node to extract event data from</param>
        /// <param name="events">Control events to add the events defined in the xml node to</param>
        private void GetControlEvents(XmlNode XmlBaseNode, ArrayList events)
        {
            try
            {
                if (XmlBaseNode.HasChildNodes)
                {
                    foreach (XmlNode node in XmlBaseNode.ChildNodes)
                    {
                        if (node.Name == Constants.ControlEventNodeName())
                        {
                            BaseServices.WizardForm.ControlEvent evt = new BaseServices.WizardForm.ControlEvent(node);
                            events.Add(evt);
                        }
                    }
                }
            }
            catch (System.Exception ex)
            {
                ExceptionHandler.ExceptionLogger.PublishCATException(ex);
            }
        }

        #endregion
        #endregion

        #region "Intercepting subcontrol events and pass control to user control"

        /// <summary>
        /// Recursively link user control subcontrols to event handler for subcontrols
        /// </summary>
        /// <param name="ctrl">Control to link</param>
        private void AddControlClickEventHandlers(Control ctrl)
        {
            try
            {
                if (!(ctrl is PelnoBex.BaseServices.UserControls.CATBaseUserControl))
                    ctrl.Click += new System.EventHandler(ctrl_Click);

                if (ctrl.Controls == null)
                    return;

                foreach (Control subctrl in ctrl.Controls)
                    AddControlClickEventHandlers(subctrl);

            }
            catch (System.Exception ex)
            {
                ExceptionHandler.ExceptionLogger.PublishCATException(ex);
            }
        }

        /// <summary>
        /// Event handler for a linked subcontrol
        /// </summary>
        /// <param name="sender">Linked subcontrol that has been clicked</param>
        /// <param name="e">Empty event data structure</param>
        public void ctrl_Click(object sender, System.EventArgs e)
        {
            try
            {
                SubControlClick(e);
            }
            catch (System.Exception ex)
            {
                ExceptionHandler.ExceptionLogger.PublishCATException(ex);
            }
        }

		/// <summary>
		/// Create event hooked onto souce control's click event
		/// </summary>
		private void CATBaseUserControl_Click(object sender, System.EventArgs e)
		{
		}

		#region "Overridable implementation of subcontrol events"
		//Declare the delegate (if using non-generic pattern).
		public delegate void SubControlClickEventHandler(object sender, EventArgs e);
		      
		//Declare the event
		public event SubControlClickEventHandler SubControlClickEvent;
        /// <summary>
        /// Overriding this changes what every linked subcontrol click does. A subscriber's
        /// exception is logged here and does not reach the clicked control.
        /// </summary>
        protected virtual void SubControlClick(EventArgs e)
        {
            try
            {
                if (SubControlClickEvent != null)
                    SubControlClickEvent(this, e);
            }
            catch (System.Exception ex)
            {
                ExceptionHandler.ExceptionLogger.PublishCATException(ex);
            }

        }
		#endregion "Overridable implementation of subcontrol events"

		#endregion "Intercepting subcontrol events and pass control to user control"

	}
}
