using System;
using System.Collections;
using System.Windows.Forms;
using PelnoBex.BaseServices.WizardForm;


namespace PelnoBex.BaseServices.UserControls
{
	/// <summary>
	/// This Class Calls the Events of the user Defined Controls on the Wizard Form 
	/// This Class Implements the IControlEvent Interface
	/// </summary>
	public class CATRadioButton : System.Windows.Forms.RadioButton
		,IControlEvent
	{
		
		/// <summary>
		/// This is the wizard passed to every event that runs, so it must be the form that hosts
		/// this button.
		/// </summary>
		BaseWizard m_objRootForm;
        

		ArrayList m_objControlEvents;

        /// <summary>
        /// The default is true, so no configured event fires until the host sets this to false for
        /// runtime.
        /// </summary>
        private bool m_blnInWorkBench = true;

		//Properties
		public ArrayList ControlEvents
		{
			get{return m_objControlEvents;}
			set{m_objControlEvents = value;}
		}
		public bool InWorkBench
		{
			get{return m_blnInWorkBench;}
			set{m_blnInWorkBench = value;}
		}

		/// <summary>
		/// This Function is used to set the private variable to the Wizard Instance
		/// </summary>
		/// <param name="objRootForm"></param>
		public CATRadioButton(BaseWizard objRootForm)
		{
			m_objRootForm = objRootForm;
		}
		protected override void OnClick(EventArgs e)
		{
			// The base click runs first, so the checked state is already updated when the
			// configured events run.
			base.OnClick (e);
          
			// Events fire only at runtime and only when a list was assigned. A null list is
			// treated as having no events.
			if(!this.InWorkBench && this.ControlEvents != null)
			{
				foreach(ControlEvent objControlEvent in this.ControlEvents)
				{
					// The event name is lower-cased before comparing, so the configured name
					// matches in any letter case. Every entry that matches runs, in list order,
					// including duplicates.
					if(objControlEvent.EventName.ToLower() ==  PelnoBex.BaseServices.R.cck())
					{
						PelnoBex.BaseServices.Parameters.EventParam.ExecuteControlEvent(objControlEvent,m_objRootForm);
					}
				}
			}		
		}

		#region Implement IControlEvent InterFace
		/// <summary>
		/// This Part of Code Implements the IControlEvent Method WizardPageEnter
		/// </summary>
		public void WizardPageEnter()
		{
			if(!this.InWorkBench && this.ControlEvents != null)
			{
				foreach(ControlEvent objControlEvent in this.ControlEvents)
				{
					if(objControlEvent.EventName.ToLower() == PelnoBex.BaseServices.R.ccj())
					{
						PelnoBex.BaseServices.Parameters.EventParam.ExecuteControlEvent(objControlEvent,m_objRootForm);
					}
				}
			}
		}
		/// <summary>
		/// This Part of Code Implements the IControlEvent Method WizardPageLeave
		/// </summary>
		public void WizardPageLeave()
		{
			if(!this.InWorkBench && this.ControlEvents != null)
			{
				foreach(ControlEvent objControlEvent in this.ControlEvents)
				{
					if(objControlEvent.EventName.ToLower() == PelnoBex.BaseServices.R.cci())
					{
						PelnoBex.BaseServices.Parameters.EventParam.ExecuteControlEvent(objControlEvent,m_objRootForm);
					}
				}
			}
		}

		/// <summary>
		/// This Part of Code Implements the IControlEvent Method OnBackClick
		/// </summary>
		public bool OnBackClick()
		{
						
			if(!this.InWorkBench && this.ControlEvents != null)
			{
				foreach(ControlEvent objControlEvent in this.ControlEvents)
				{
					if(objControlEvent.EventName.ToLower() == PelnoBex.BaseServices.R.cch() )
					{
						PelnoBex.BaseServices.Parameters.EventParam.ExecuteControlEvent(objControlEvent,m_objRootForm);
					}
				}
			}
			// Always returns true, so this button never blocks navigation, whatever its events do.
			return true;
		}
		/// <summary>
		/// This Part of Code Implements the IControlEvent Method OnNextClick
		/// </summary>
		public bool OnNextClick()
		{
			if(!this.InWorkBench && this.ControlEvents != null)
			{
				foreach(ControlEvent objControlEvent in this.ControlEvents)
				{
					if(objControlEvent.EventName.ToLower() == PelnoBex.BaseServices.R.ccg())
					{
						PelnoBex.BaseServices.Parameters.EventParam.ExecuteControlEvent(objControlEvent,m_objRootForm);
					}
				}
			}
			// Always returns true, so this button never stops the wizard from moving forward.
			return true;
		}
		#endregion
	}
}
