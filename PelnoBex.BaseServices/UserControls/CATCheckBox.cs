/*
 * A check box that runs user-defined code bound to its events once it is outside design mode, that
 * is, when InWorkBench is false. Each hook (click, page enter, page leave, Back and Next) walks
 * ControlEvents. It passes every entry whose lower-cased event name matches to CustomCodeHolder,
 * together with the owning wizard form. In design mode, or with no event list, the hooks do
 * nothing. The Back and Next hooks return true in every case.
 */
using System;
using System.Collections;
using System.Windows.Forms;

using PelnoBex.BaseServices.WorkBench;
using PelnoBex.BaseServices.WizardForm;
using PelnoBex.BaseServices.Parameters;

namespace PelnoBex.BaseServices.UserControls
{
  /// <summary>
  /// An extension to the Check Box class
  /// </summary>
  public class CATCheckBox : CheckBox, IWizardDesignerControl
  {

    #region private members

    private BaseWizard m_MainForm;
    /// <summary>
    /// Starts true, so no custom code runs until the owner sets it to false.
    /// </summary>
    private bool m_InWorkBench = true;
    /// <summary>
    /// Every entry must be a ControlEvent, because each hook's foreach casts to that type.
    /// </summary>
    private ArrayList m_ControlEvents;

    #endregion

    #region public properties

    public ArrayList ControlEvents
    {
      get{return m_ControlEvents;}
      set{m_ControlEvents=value;}
    }
    
    public bool InWorkBench
      {
        get {return m_InWorkBench;}
        set {m_InWorkBench = value;}
      }
    
    #endregion
    
    #region methods

    public CATCheckBox(BaseWizard objRootForm)
    {
      m_MainForm = objRootForm;
    }
    #endregion

    #region interface impl

    /// <summary>
    /// The base click runs first, so with AutoCheck on the checked state has already changed when
    /// the custom code runs.
    /// </summary>
    protected override void OnClick(EventArgs e)
    {
      base.OnClick(e);
      if (!InWorkBench)
      {
        if (ControlEvents != null)
          foreach (ControlEvent ctl in ControlEvents)
          {
            // Several entries with the same name all run, in list order.
            if (ctl.EventName.ToLower() == "onclick")
            {
              CustomCodeHolder.ExecuteCustomCode(ctl, m_MainForm);
            }
          }
      }
    }

    public void WizardPageEnter()
    {
      if (!InWorkBench)
      {
        if (ControlEvents != null)
          foreach (ControlEvent ctl in ControlEvents)
          {
            if (ctl.EventName.ToLower() == "onpageenter")
            {
              CustomCodeHolder.ExecuteCustomCode(ctl, m_MainForm);
            }
          }
      }
    }

    public void WizardPageLeave()
    {
      if (!InWorkBench)
      {
        if (ControlEvents != null)
          foreach (ControlEvent ctl in ControlEvents)
          {
            if (ctl.EventName.ToLower() == "onpageleave")
            {
              CustomCodeHolder.ExecuteCustomCode(ctl, m_MainForm);
            }
          }
      }
    }

    public bool OnBackClick()
    {
      if (!InWorkBench)
      {
        if (ControlEvents != null)
          foreach (ControlEvent ctl in ControlEvents)
          {
            if (ctl.EventName.ToLower() == "onbackclick")
            {
              CustomCodeHolder.ExecuteCustomCode(ctl, m_MainForm);
            }
          }
      }
      return true;
    }

    public bool OnNextClick()
    {
      if (!InWorkBench)
      {
        if (ControlEvents != null)
          foreach (ControlEvent ctl in ControlEvents)
          {
            if (ctl.EventName.ToLower() == "onnextclick")
            {
              CustomCodeHolder.ExecuteCustomCode(ctl, m_MainForm);
            }
          }
      }
      return true;
    }

    #endregion
  }
}
