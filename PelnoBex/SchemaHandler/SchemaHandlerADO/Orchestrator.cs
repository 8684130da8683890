using System;
using System.Data;
using System.Data.OleDb;
using System.IO;
using System.Windows.Forms;

using EnvDTE;

using Crownwood.Magic.Controls;

using PelnoBex.BaseServices;
using PelnoBex.BaseServices.ConnectionItem;
using PelnoBex.BaseServices.ExceptionHandler;
using PelnoBex.BaseServices.Generator;
using PelnoBex.BaseServices.MetaData;
using PelnoBex.BaseServices.Orchestration;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.SchemaReader;
using PelnoBex.BaseServices.UserControls;
using PelnoBex.BaseServices.WizardForm;
using PelnoBex.BaseServices.Wrappers;

using SchemaDialogs;

namespace PelnoBex.SchemaHandler.SchemaHandlerADO
{
	/// <summary>
	/// Drives the wizard pages and the code generation for the ADO schema handler.
	/// </summary>
	public class Orchestrator : BaseOrchestrator
	{
        #region General Control Event Processing

        /// <summary>
        /// Clears SchemaCache and both of its flags, so a new orchestrator starts with the metadata
        /// extract still pending for OnWizardPageLeave and with no cancel request recorded.
        /// </summary>
        public Orchestrator() : base()
        {
            SchemaCache.HasRunMetadataExtract = false;
            SchemaCache.HasRequestedCancel = false;
            SchemaCache.Clear();
        }


        /// <summary>
        /// A general event that is used by the user interface to handle processing
        /// on the SelectedIndexChanged event for a ComboBox
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public override void GenericEvent_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            //-- This generic method looks at the current controlname 
            //-- and determines what action is to be taken, based on what value
            //-- the sender control value is at the moment.
            Control cntrl = (Control)sender;
            //-- do not use direct parames to WIZARD, use only appropriate methods.

            if (cntrl.Name == StringTable.ReadStringAt19938Len32())
            {
                // Both the output-type combo and the project-path textbox must exist; otherwise
                // the handler returns at once, and none of the later name checks run for this
                // event.
                if (!ControlExists(StringTable.ReadStringAt19938Len32()) || !ControlExists(StringTable.ReadStringAt19190Len28()))
                {
                    return;
                }
                ComboBox oCmbOutputType = (ComboBox)sender;
                TextBox oTxtProjectDir = (TextBox)FindControlByName(StringTable.ReadStringAt19190Len28());

                // Index 0 and 1 differ only in the suffix appended to the project name; for
                // example index 1 builds Path.Combine(project root param, project name + second
                // suffix) and re-enables the textbox in case index 2 had disabled it.
                if (oCmbOutputType.SelectedIndex == 0)
                {
                    oTxtProjectDir.Enabled = true;
                    // Uses the same root param, project name and suffix that InitWizard uses for
                    // the textbox's initial text, so choosing index 0 restores the default
                    // InitWizard wrote.
                    oTxtProjectDir.Text = System.IO.Path.Combine(ParamCache.GlobalWizardParams.FindCustomParam(StringTable.ReadStringAt18428Len24()),
                        ParamCache.GlobalWizardParams.FindCustomParam(StringTable.ReadStringAt37254Len24()) +
                        StringTable.ReadStringAt7062Len14());
                }
                else if (oCmbOutputType.SelectedIndex == 1)
                {
                    oTxtProjectDir.Enabled = true;
                    oTxtProjectDir.Text = System.IO.Path.Combine(ParamCache.GlobalWizardParams.FindCustomParam(StringTable.ReadStringAt18428Len24()),
                        ParamCache.GlobalWizardParams.FindCustomParam(StringTable.ReadStringAt37254Len24()) +
                        StringTable.ReadStringAt17834Len14());
                }
                else if (oCmbOutputType.SelectedIndex == 2)
                {
                    // Index 2 only disables the textbox and keeps its last text; any other index,
                    // such as -1 after the selection is cleared, changes nothing.
                    oTxtProjectDir.Enabled = false;
                }
            }

            // The build-type combo is checked differently per runtime mode: in the mode matching
            // this string only index 0 is allowed, and in any other mode only index 2 is rejected.
            if (ParamCache.GlobalWizardParams.RuntimeMode == StringTable.ReadStringAt39878Len8())
            {
                
                //-- build type process
                if (cntrl.Name == StringTable.ReadStringAt17414Len46())
                {
                    try
                    {
                        if (ControlExists(StringTable.ReadStringAt17414Len46()))
                        {
                            ComboBox buildType = (ComboBox)FindControlByName(StringTable.ReadStringAt17414Len46());
                            if (buildType.SelectedIndex != 0)
                            {
                                // The message is shown before the reset; if this handler is
                                // attached to the combo, setting SelectedIndex to 0 raises
                                // SelectedIndexChanged again, and that nested call passes the
                                // check because the index is then 0.
                                MessageBox.Show(StringTable.ReadStringAt16566Len100(), StringTable.ReadStringAt14676Len74());
                                buildType.SelectedIndex = 0;
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        // Errors are logged rather than thrown, so the namespace checks further
                        // down still run for the same event.
                        ExceptionLogger.PublishCATException(ex);
                    }
                }

            }
            else
            {
                if (cntrl.Name == StringTable.ReadStringAt17414Len46())
                {
                    try
                    {
                        if (ControlExists(StringTable.ReadStringAt17414Len46()))
                        {
                            ComboBox buildType = (ComboBox)FindControlByName(StringTable.ReadStringAt17414Len46());
                            // Here index 2 is the only value turned back to 0, with a different
                            // message; picking 1, for example, keeps 1.
                            if (buildType.SelectedIndex == 2)
                            {
                                MessageBox.Show(StringTable.ReadStringAt13414Len106(), StringTable.ReadStringAt14676Len74());
                                buildType.SelectedIndex = 0;
                            }
                        }

                    }
                    catch (Exception ex)
                    {
                        ExceptionLogger.PublishCATException(ex);
                    }
                }


            }

            if (cntrl.Name == StringTable.ReadStringAt11430Len38())
            {
                // The namespace-type combo has the same name CheckCustomDefaultNamespace looks up,
                // so its rules apply to the selection just made.
                CheckCustomDefaultNamespace();
            }

            if (cntrl.Name == StringTable.ReadStringAt10710Len40())
            {
                try
                {
                    ControlExists(StringTable.ReadStringAt10710Len40());
                }
                catch (Exception ex)
                {
                    ExceptionLogger.PublishCATException(ex);
                }

            }
        }

        /// <summary>
        /// Helper method for checking the default namespace control
        /// </summary>
        private void CheckCustomDefaultNamespace()
        {
            // All three controls must exist; if any is missing the method does nothing and the
            // page is left as it is.
            if (ControlExists(StringTable.ReadStringAt11430Len38()) && ControlExists(StringTable.ReadStringAt9724Len66())
                && ControlExists(StringTable.ReadStringAt8514Len54()))
            {
                try
                {
                    CheckBox chkUseCustomNamespace = (CheckBox)FindControlByName(StringTable.ReadStringAt8514Len54());
                    GroupBox grpCustomNameSpace = (GroupBox)FindControlByName(StringTable.ReadStringAt9724Len66());
                    ComboBox cmbBuildType = (ComboBox)FindControlByName(StringTable.ReadStringAt11430Len38());


                    // In this runtime mode the combo is pinned to index 0 and the checkbox and
                    // group are not touched at all.
                    if (ParamCache.GlobalWizardParams.RuntimeMode == StringTable.ReadStringAt39878Len8())
                    {
                        //-- build type process
                        if (cmbBuildType.SelectedIndex != 0)
                        {
                            MessageBox.Show(StringTable.ReadStringAt7258Len100(), StringTable.ReadStringAt37278Len66());
                            cmbBuildType.SelectedIndex = 0;
                        }

                    }
                    else
                    {

                        // Index 1 forces a custom namespace: the checkbox is ticked and locked so
                        // the user cannot untick it, and the group is enabled.
                        if (cmbBuildType.SelectedIndex == 1)
                        {
                            chkUseCustomNamespace.Enabled = false;
                            chkUseCustomNamespace.Checked = true;
                            grpCustomNameSpace.Enabled = true;
                        }
                        else
                        {
                            // Other indexes unlock the checkbox but keep its current Checked
                            // value, and the group follows it; for example choosing 1 then 0
                            // leaves the box ticked, so the group stays enabled.
                            chkUseCustomNamespace.Enabled = true;
                            grpCustomNameSpace.Enabled = chkUseCustomNamespace.Checked;
                        }
                    }


                }
                catch (Exception ex)
                {
                    // A failure, such as a control with the expected name but another type making
                    // a cast throw, is logged and leaves the controls as far as they had been set.
                    ExceptionLogger.PublishCATException(ex);
                }



            }
        }

        public override void OnWizardPageEnter(WizardPage wp, WizardControl wc)
        {
            // Entering this page sets one Next label; OnWizardPageLeave sets a different one when
            // the same page is left.
            if (wp.Name == StringTable.ReadStringAt5422Len20())
            {
                wc.ButtonNextText = StringTable.ReadStringAt782Len16();
            }

            //Add custom Namespace option to single Table
            if (wp.Name == StringTable.ReadStringAt4690Len26())
            {
               // Reapplies the namespace-type rules each time this page is entered, not only when
               // the combo changes, so the checkbox and group match the current selection.
               CheckCustomDefaultNamespace();
            }


            // Control notifications come after the page-specific adjustments above, so
            // wizard-aware controls see the Next label and namespace state already set.
            PopulateWizardPage_OnEnter_Recurse(wp);

        }

        public override void OnWizardPageLeave(WizardPage wp, WizardControl wc)
        {

            try
            {
                // Extraction is tied to leaving while the wizard's selected index is 1 and runs
                // only while HasRunMetadataExtract is false.
                if (wc.SelectedIndex == 1)
                {
                    if (SchemaCache.HasRunMetadataExtract == false)
                    {
                        SchemaCache.LoadGlobalEntities();
                        SchemaCache.LoadADOSchemaReader();



                        //-- read schema information here.
                        string strADOConnectionString = ConnectionItemHelper.GetPrimaryADOConnectionString();
                        // With an invalid connection string the reader is not connected and no
                        // metadata is extracted, but the steps after this block still run.
                        if (ConnectionItemHelper.IsValidADOCOnnectionString(strADOConnectionString) == true)
                        {
                            SchemaCache.ADOSchemaReader.ConnectDBSchemaReader();
                            HandleMetaDataExtract();
                        }
                        //-- update the target services file 
                        frmWizard.SetAllControls();

                        // Set after the load even when nothing could be read, so later leaves do
                        // not retry; if any step above throws, the catch is reached first and the
                        // flag stays false, so the next leave tries again.
                        SchemaCache.HasRunMetadataExtract = true;
                    }

                }
                if (wp.Name == StringTable.ReadStringAt15206Len30())
                {
                    // When the radio button is checked, each of the four target textboxes that
                    // exists gets the base textbox's text followed by its own suffix string.
                    if (ControlExists(StringTable.ReadStringAt3610Len34()) && ControlExists(StringTable.ReadStringAt2970Len42()))
                    {
                        RadioButton oRdo = (RadioButton)FindControlByName(StringTable.ReadStringAt3610Len34());
                        TextBox oTxt = (TextBox)FindControlByName(StringTable.ReadStringAt2970Len42());
                        String strTxt = oTxt.Text;

                        if (oRdo.Checked)
                        {
                            if (ControlExists(StringTable.ReadStringAt2012Len42()))
                            {
                                TextBox txtProject = (TextBox)FindControlByName(StringTable.ReadStringAt2012Len42());
                                // The new text is also stored as a custom param keyed by the
                                // textbox's Tag; a textbox with a null Tag makes ToString throw,
                                // which sends control to the outer catch and skips the leave
                                // notifications at the end.
                                txtProject.Text = strTxt + StringTable.ReadStringAt1054Len64();
                                ParamCache.GlobalWizardParams.AddCustomParam(txtProject.Tag.ToString(), txtProject.Text);
                            }
                            if (ControlExists(StringTable.ReadStringAt40234Len42()))
                            {
                                TextBox txtProject = (TextBox)FindControlByName(StringTable.ReadStringAt40234Len42());
                                txtProject.Text = strTxt + StringTable.ReadStringAt39612Len34();
                                ParamCache.GlobalWizardParams.AddCustomParam(txtProject.Tag.ToString(), txtProject.Text);
                            }
                            if (ControlExists(StringTable.ReadStringAt39140Len42()))
                            {
                                TextBox txtProject = (TextBox)FindControlByName(StringTable.ReadStringAt39140Len42());
                                txtProject.Text = strTxt + StringTable.ReadStringAt38504Len32();
                                ParamCache.GlobalWizardParams.AddCustomParam(txtProject.Tag.ToString(), txtProject.Text);
                            }
                            if (ControlExists(StringTable.ReadStringAt37950Len36()))
                            {
                                TextBox txtProject = (TextBox)FindControlByName(StringTable.ReadStringAt37950Len36());
                                // Uses the same suffix as the second target, so those two
                                // textboxes end up with identical text.
                                txtProject.Text = strTxt + StringTable.ReadStringAt39612Len34();
                                ParamCache.GlobalWizardParams.AddCustomParam(txtProject.Tag.ToString(), txtProject.Text);
                            }

                        }
                    }

                    //-- Populate project names here.
                    if (ControlExists(StringTable.ReadStringAt3610Len34()) && ControlExists(StringTable.ReadStringAt6942Len34())
                        && ControlExists(StringTable.ReadStringAt36910Len46())
                        && ControlExists(StringTable.ReadStringAt2970Len42()))
                    {
                        RadioButton oRdo = (RadioButton)FindControlByName(StringTable.ReadStringAt3610Len34());
                        if (oRdo.Checked)
                        {
                            // The first source combo drives four targets and the second source
                            // drives the next four; each call selects the matching item and stores
                            // the value under the target's Tag.
                            SetComboBoxFromSourceComboBox(StringTable.ReadStringAt35962Len34(), StringTable.ReadStringAt6942Len34());
                            SetComboBoxFromSourceComboBox(StringTable.ReadStringAt35526Len34(), StringTable.ReadStringAt6942Len34());
                            SetComboBoxFromSourceComboBox(StringTable.ReadStringAt34996Len34(), StringTable.ReadStringAt6942Len34());
                            SetComboBoxFromSourceComboBox(StringTable.ReadStringAt34398Len28(), StringTable.ReadStringAt6942Len34());

                            SetComboBoxFromSourceComboBox(StringTable.ReadStringAt33864Len46(), StringTable.ReadStringAt36910Len46());
                            SetComboBoxFromSourceComboBox(StringTable.ReadStringAt33182Len46(), StringTable.ReadStringAt36910Len46());
                            SetComboBoxFromSourceComboBox(StringTable.ReadStringAt32350Len46(), StringTable.ReadStringAt36910Len46());
                            SetComboBoxFromSourceComboBox(StringTable.ReadStringAt31620Len40(), StringTable.ReadStringAt36910Len46());
                        }
                    }



                }


                //-- page 3 options
                if (wp.Name == StringTable.ReadStringAt5422Len20())
                {
                    // Leaving this page sets the Next label to a second string, replacing the one
                    // set on entering it.
                    wc.ButtonNextText = StringTable.ReadStringAt27574Len12();

                }
                // Leave notifications run last, after the textbox and combo values and their
                // params have been written.
                PopulateWizardPage_OnLeave_Recurse(wp);
               
            }
            catch (Exception ex)
            {
                // A failure anywhere above is logged and skips the remaining steps, including the
                // leave notifications.
                ExceptionLogger.PublishCATException(ex);
            }
        }

        public override bool OnCancelClick(WizardPage wp, WizardControl wc)
        {
            bool retCancel = false;
            try
            {
                // Asks for confirmation with Yes/No buttons; the result is true only when the user
                // answers Yes.
                DialogResult oDlg = MessageBox.Show(StringTable.ReadStringAt31048Len44()
                    , StringTable.ReadStringAt30424Len28(), System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Warning);
                if (oDlg == DialogResult.Yes)
                {
                    retCancel = true;
                }
                else
                {
                    retCancel = false;
                }

            }
            catch (Exception ex)
            {
                // If showing the box fails, the error is logged and false is returned.
                ExceptionLogger.PublishCATException(ex);

            }

            return retCancel;

        }

        public override bool OnBackClick(WizardPage wp, WizardControl wc)
        {
            // Going back is allowed on every page; no control is consulted.
            return true;
        }

        public override bool OnNextClick(WizardPage wp, WizardControl wc)
        {
            // The whole page's control tree must agree before the wizard moves on.
            return ClickNextEventHelper_Recurse(wp);
        }

        /// <summary>
        /// Asks every wizard-aware control below the given control whether the wizard may move on.
        /// </summary>
        /// <param name="cntrlParent"></param>
        /// <returns></returns>
        private bool ClickNextEventHelper_Recurse(Control cntrlParent)
        {
            // Starts true, so a page with no wizard-aware controls lets the wizard continue.
            // Because && short-circuits, once any control returns false the remaining controls'
            // OnNextClick methods are no longer called; for example a false from the first child
            // skips every later child and descendant.
            bool blnRetVal = true;
            foreach (Control cntrlChild in cntrlParent.Controls)
            {
                blnRetVal = blnRetVal && ClickNextEventHelper(cntrlChild);
                // Each child is asked before its own descendants, so the walk is depth-first,
                // parent first.
                if (cntrlChild.HasChildren)
                {
                    blnRetVal = blnRetVal && ClickNextEventHelper_Recurse(cntrlChild);
                }
            }
            return blnRetVal;
        }

        private bool ClickNextEventHelper(Control cntrl)
        {
            // Types are tested in this order and the first match decides; a control matching none
            // of them counts as agreeing.
            if (cntrl is CATBaseUserControl)
            {
                return ((CATBaseUserControl)cntrl).OnNextClick();
            }
            if (cntrl is CATRadioButton)
            {
                return ((CATRadioButton)cntrl).OnNextClick();
            }
            if (cntrl is CATCheckBox)
            {
                return ((CATCheckBox)cntrl).OnNextClick();
            }
            return true;
        }

        private void PopulateWizardPage_OnEnter_Recurse(Control cntrlParent)
        {
            foreach (Control cntrlChild in cntrlParent.Controls)
            {
                // Same parent-before-children order as the Next check, but every wizard-aware
                // control is notified; nothing stops the walk early.
                PopulateWizardPage_OnEnter(cntrlChild);
                if (cntrlChild.HasChildren)
                {
                    PopulateWizardPage_OnEnter_Recurse(cntrlChild);
                }
            }
        }

        private void PopulateWizardPage_OnEnter(Control cntrl)
        {
            // The returns ensure a control gets at most one WizardPageEnter call even if it would
            // pass more than one test.
            if (cntrl is CATBaseUserControl)
            {
                ((CATBaseUserControl)cntrl).WizardPageEnter();
                return;
            }
            if (cntrl is CATRadioButton)
            {
                ((CATRadioButton)cntrl).WizardPageEnter();
                return;
            }
            if (cntrl is CATCheckBox)
            {
                ((CATCheckBox)cntrl).WizardPageEnter();
            }
        }

        private void PopulateWizardPage_OnLeave_Recurse(Control cntrlParent)
        {
            foreach (Control cntrlChild in cntrlParent.Controls)
            {
                // Mirrors the enter walk, calling WizardPageLeave on each wizard-aware control in
                // the same parent-before-children order.
                PopulateWizardPage_OnLeave(cntrlChild);
                if (cntrlChild.HasChildren)
                {
                    PopulateWizardPage_OnLeave_Recurse(cntrlChild);
                }
            }
        }

        private void PopulateWizardPage_OnLeave(Control cntrl)
        {
            // As with entering, the first matching type gets the single call.
            if (cntrl is CATBaseUserControl)
            {
                ((CATBaseUserControl)cntrl).WizardPageLeave();
                return;
            }
            if (cntrl is CATRadioButton)
            {
                ((CATRadioButton)cntrl).WizardPageLeave();
                return;
            }
            if (cntrl is CATCheckBox)
            {
                ((CATCheckBox)cntrl).WizardPageLeave();
            }
        }

        #endregion

        #region Wizard Event Handling

        /// <summary>
        /// Locks out the controls that do not apply to the current runtime mode.
        /// </summary>
        /// <param name="wc"></param>
        public override void ConfigureWizard(WizardControl wc)
        {
            try
            {

                // The lockdown below runs only when the mode is neither of the first two strings
                // and equals the third; in any other mode only the close-instances checkbox
                // further down is changed.
                if (ParamCache.GlobalWizardParams.RuntimeMode != StringTable.ReadStringAt29946Len20()
                    && ParamCache.GlobalWizardParams.RuntimeMode != StringTable.ReadStringAt29610Len24())
                {
                    if (ParamCache.GlobalWizardParams.RuntimeMode == StringTable.ReadStringAt39878Len8())
                    {
                        //-- Handle critical display here.  Need to lock out some of the functionality in the Control API
                        if (ControlExists(StringTable.ReadStringAt28906Len26()))
                        {
                            // In that mode parameter loading is switched off and the target
                            // textbox is disabled and given fixed text, so the user cannot change
                            // either.
                            CATLoadParamsButton btnLoadParams = (CATLoadParamsButton)FindControlByName(StringTable.ReadStringAt28906Len26());
                            btnLoadParams.Enabled = false;
                        }
                        if (ControlExists(StringTable.ReadStringAt28594Len28()))
                        {
                            TextBox txtConnTarget = (TextBox)FindControlByName(StringTable.ReadStringAt28594Len28());
                            txtConnTarget.Enabled = false;
                            txtConnTarget.Text = StringTable.ReadStringAt36052Len82();
                        }

                        if (ControlExists(StringTable.ReadStringAt26936Len34()))
                        {
                            CheckBox chkDefaultProjectPath = (CheckBox)FindControlByName(StringTable.ReadStringAt26936Len34());
                            chkDefaultProjectPath.Enabled = false;
                            chkDefaultProjectPath.Checked = false;
                        }

                        if (ControlExists(StringTable.ReadStringAt26282Len44()))
                        {
                            CheckBox chkCustomProjectPath = (CheckBox)FindControlByName(StringTable.ReadStringAt26282Len44());
                            chkCustomProjectPath.Enabled = false;
                            chkCustomProjectPath.Checked = false;
                        }

                        if (ControlExists(StringTable.ReadStringAt25260Len34()))
                        {
                            GroupBox grpProject_PAGE3 = (GroupBox)FindControlByName(StringTable.ReadStringAt25260Len34());
                            grpProject_PAGE3.Enabled = false;
                        }

                        if (ControlExists(StringTable.ReadStringAt24854Len26()))
                        {
                            GroupBox pnlDataLayer = (GroupBox)FindControlByName(StringTable.ReadStringAt24854Len26());
                            pnlDataLayer.Enabled = false;
                        }
                        if (ControlExists(StringTable.ReadStringAt24186Len24()))
                        {
                            GroupBox pnlBusinessLayer = (GroupBox)FindControlByName(StringTable.ReadStringAt24186Len24());
                            pnlBusinessLayer.Enabled = false;
                        }
                        if (ControlExists(StringTable.ReadStringAt23734Len24()))
                        {
                            GroupBox pnlWebService = (GroupBox)FindControlByName(StringTable.ReadStringAt23734Len24());
                            pnlWebService.Enabled = false;
                        }
                        if (ControlExists(StringTable.ReadStringAt23216Len38()))
                        {
                            CheckBox chkDataLayer = (CheckBox)FindControlByName(StringTable.ReadStringAt23216Len38());
                            chkDataLayer.Enabled = false;
                            // The data-layer checkbox is forced on and the business-layer checkbox
                            // off, both locked, so only the data layer stays selected in this
                            // mode.
                            chkDataLayer.Checked = true;
                        }

                        if (ControlExists(StringTable.ReadStringAt22622Len32()))
                        {
                            CheckBox chkBusinessLayer = (CheckBox)FindControlByName(StringTable.ReadStringAt22622Len32());
                            chkBusinessLayer.Enabled = false;
                            chkBusinessLayer.Checked = false;
                        }

                        // This param and the one set after the namespace checkbox are written as
                        // false directly in ParamCache, in the same step as the controls are
                        // locked.
                        ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadStringAt22048Len26(), false);
                        if (ControlExists(StringTable.ReadStringAt8514Len54()))
                        {
                            CheckBox chkUseCustomNamespace = (CheckBox)FindControlByName(StringTable.ReadStringAt8514Len54());
                            chkUseCustomNamespace.Enabled = false;
                            chkUseCustomNamespace.Checked = false;
                        }

                        ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadStringAt8520Len48(), false);

                        //-- disable pages associated with project locations
                        if (ControlExists(StringTable.ReadStringAt20766Len42()))
                        {
                            // Project-location controls are only disabled, not cleared, so any
                            // text or checked state they already have is kept.
                            GroupBox grpProjectLoc = (GroupBox)FindControlByName(StringTable.ReadStringAt20766Len42());
                            grpProjectLoc.Enabled = false;
                        }
                        if (ControlExists(StringTable.ReadStringAt20212Len42()))
                        {
                            CheckBox chkProjectCustomLoc = (CheckBox)FindControlByName(StringTable.ReadStringAt20212Len42());
                            chkProjectCustomLoc.Enabled = false;
                        }
                        if (ControlExists(StringTable.ReadStringAt19252Len50()))
                        {
                            CheckBox chkProjectCustom_WC_Loc = (CheckBox)FindControlByName(StringTable.ReadStringAt19252Len50());
                            chkProjectCustom_WC_Loc.Enabled = false;
                        }
                        if (ControlExists(StringTable.ReadStringAt27238Len26()))
                        {
                            CheckBox chkProjectCustom_WS_Loc = (CheckBox)FindControlByName(StringTable.ReadStringAt27238Len26());
                            chkProjectCustom_WS_Loc.Enabled = false;
                        }
                        if (ControlExists(StringTable.ReadStringAt17776Len36()))
                        {
                            CheckBox chkProjectCustom_BL_Loc = (CheckBox)FindControlByName(StringTable.ReadStringAt17776Len36());
                            chkProjectCustom_BL_Loc.Enabled = false;
                        }
                        if (ControlExists(StringTable.ReadStringAt16952Len34()))
                        {
                            CheckBox chkProjectCustom_DL_Loc = (CheckBox)FindControlByName(StringTable.ReadStringAt16952Len34());
                            chkProjectCustom_DL_Loc.Enabled = false;
                        }
                        if (ControlExists(StringTable.ReadStringAt16362Len28()))
                        {
                            GroupBox grpNameSpaceSuffix = (GroupBox)FindControlByName(StringTable.ReadStringAt16362Len28());
                            grpNameSpaceSuffix.Enabled = false;
                        }
                        if (ControlExists(StringTable.ReadStringAt15822Len36()))
                        {
                            GroupBox grpProjectOptions = (GroupBox)FindControlByName(StringTable.ReadStringAt15822Len36());
                            grpProjectOptions.Enabled = false;
                        }
                    }

                }
                //-- close existing instances enabled 
                if (ControlExists(StringTable.ReadStringAt15236Len28()))
                {
                    // Outside the mode test, so in every runtime mode the close-existing-instances
                    // checkbox is ticked and cannot be unticked.
                    CheckBox chkCloseExistingInstances = (CheckBox)FindControlByName(StringTable.ReadStringAt15236Len28());
                    chkCloseExistingInstances.Enabled = false;
                    chkCloseExistingInstances.Checked = true;

                }

            }
            catch (Exception ex)
            {
                // Configuration stops at the first failing control; controls after it keep their
                // designer state.
                ExceptionLogger.PublishCATException(ex);
            }
        }

        #endregion

        #region Methods related to Page Initialization

        /// <summary>
        /// Fills the wizard controls with their default values.
        /// </summary>
        /// <param name="wc"></param>
        public override void InitWizard(WizardControl wc)
        {
            try
            {

                // Outside the mode matching this string, three combos are filled with the
                // directory names from GetDatabaseProjectNames; if its root directory is missing
                // it throws, and the catch at the end logs it and the rest of InitWizard does not
                // run.
                if (ParamCache.GlobalWizardParams.RuntimeMode != StringTable.ReadStringAt39878Len8())
                {
                    //-- now populate the combo boxes with appropriate items from the defaults.
                    //-- these may be zero in some cases where there are no meta tables, in 
                    //-- those cases, return appropriate things from default.
                    //-- don't break it here, it should work with nothing.

                    string[] strProjNames = GetDatabaseProjectNames();

                    // Names blanked by GetDatabaseProjectNames are skipped, and items are appended
                    // without clearing, so running InitWizard twice would list each name twice.
                    if (ControlExists(StringTable.ReadStringAt14476Len54()))
                    {
                        ComboBox cmbNameSpaceSchemaName = (ComboBox)FindControlByName(StringTable.ReadStringAt14476Len54());
                        foreach (string strProjName in strProjNames)
                        {
                            if (strProjName != "")
                            {
                                cmbNameSpaceSchemaName.Items.Add(strProjName);
                            }
                        }

                    }
                    if (ControlExists(StringTable.ReadStringAt13642Len54()))
                    {
                        ComboBox cmbNameSpaceSchemaNameDefault = (ComboBox)FindControlByName(StringTable.ReadStringAt13642Len54());
                        foreach (string strProjName in strProjNames)
                        {
                            if (strProjName != "")
                            {
                                cmbNameSpaceSchemaNameDefault.Items.Add(strProjName);
                            }
                        }
                    }
                    if (ControlExists(StringTable.ReadStringAt12594Len54()))
                    {
                        ComboBox cmbProjectDatabases = (ComboBox)FindControlByName(StringTable.ReadStringAt12594Len54());
                        foreach (string strProjName in strProjNames)
                        {
                            if (strProjName != "")
                            {
                                cmbProjectDatabases.Items.Add(strProjName);
                            }
                        }
                    }
                }

                // Each combo is set to its first item only when it has items; setting
                // SelectedIndex raises SelectedIndexChanged, so if
                // GenericEvent_SelectedIndexChanged is attached its rules run for these defaults
                // too.
                if (ControlExists(StringTable.ReadStringAt17414Len46()))
                {
                    ComboBox cmbBuildType = (ComboBox)FindControlByName(StringTable.ReadStringAt17414Len46());
                    if (cmbBuildType.Items.Count > 0)
                    {
                        cmbBuildType.SelectedIndex = 0;
                    }
                }

                if (ControlExists(StringTable.ReadStringAt11430Len38()))
                {
                    ComboBox cmbNameSpaceType = (ComboBox)FindControlByName(StringTable.ReadStringAt11430Len38());
                    if (cmbNameSpaceType.Items.Count > 0)
                    {
                        cmbNameSpaceType.SelectedIndex = 0;
                    }
                }

                if (ControlExists(StringTable.ReadStringAt10710Len40()))
                {
                    ComboBox cmbNameSpaceSchemaName = (ComboBox)FindControlByName(StringTable.ReadStringAt10710Len40());
                    if (cmbNameSpaceSchemaName.Items.Count > 0)
                    {
                        cmbNameSpaceSchemaName.SelectedIndex = 0;
                        // In the mode matching this string the item at index 1 is removed after
                        // index 0 is selected; for example items A, B, C become A, C, and the
                        // selection on A is kept.
                        if (cmbNameSpaceSchemaName.Items.Count > 1 && ParamCache.GlobalWizardParams.RuntimeMode == StringTable.ReadStringAt39878Len8())
                        {
                            cmbNameSpaceSchemaName.Items.RemoveAt(1);
                        }
                    }
                }

                if (ControlExists(StringTable.ReadStringAt11682Len42()))
                {
                    ComboBox cmbBuildLanguage = (ComboBox)FindControlByName(StringTable.ReadStringAt11682Len42());
                    if (cmbBuildLanguage.Items.Count > 0)
                    {
                        cmbBuildLanguage.SelectedIndex = 0;
                    }
                }

                if (ControlExists(StringTable.ReadStringAt19938Len32()))
                {
                    ComboBox cmbOutputType = (ComboBox)FindControlByName(StringTable.ReadStringAt19938Len32());
                    if (cmbOutputType.Items.Count > 0)
                    {
                        cmbOutputType.SelectedIndex = 0;
                    }
                }

                if (ControlExists(StringTable.ReadStringAt10750Len36()))
                {
                    ComboBox cmbNameSpaceOption = (ComboBox)FindControlByName(StringTable.ReadStringAt10750Len36());
                    if (cmbNameSpaceOption.Items.Count > 1)
                    {
                        // This combo defaults to its second item and is left unselected when it
                        // has fewer than two items.
                        cmbNameSpaceOption.SelectedIndex = 1;
                    }
                }

                if (ControlExists(StringTable.ReadStringAt9924Len52()))
                {
                    ComboBox cmbTargetOption = (ComboBox)FindControlByName(StringTable.ReadStringAt9924Len52());
                    if (cmbTargetOption.Items.Count > 1)
                    {
                        cmbTargetOption.SelectedIndex = 0;
                    }
                }


                //-- here we create the paths when the menu comes up
                //-- we want to load some defaults from the items
                //-- as well as set 
                String custDirRoot = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.ReadStringAt37664Len28());
                String customProjName = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.ReadStringAt37254Len24());
                // projectDir defaults to the custom root exactly as stored.
                String projectDir = custDirRoot;
                //-- is custom root our variable, then we need to build the root diretory based on 
                //-- custDirRoot
                if (custDirRoot.IndexOf(StringTable.ReadStringAt8734Len14()) == 0)
                {
                    // IndexOf returning 0 means the root starts with the marker string; then the
                    // directory is rebuilt as the one returned by BaseGenerator.IISRootDir joined
                    // with the project name, and the rest of custDirRoot is ignored.
                    projectDir = System.IO.Path.Combine(BaseGenerator.IISRootDir(), customProjName);
                }
                // Saved under the same key GenericEvent_SelectedIndexChanged reads when the output
                // type changes, so paths built there use this directory.
                ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadStringAt18428Len24(), projectDir);

                if (ControlExists(StringTable.ReadStringAt19190Len28()))
                {
                    TextBox txtWCProjPath = (TextBox)FindControlByName(StringTable.ReadStringAt19190Len28());
                    // Same formula as output-type index 0 in GenericEvent_SelectedIndexChanged,
                    // matching the index 0 selected on the output-type combo above.
                    txtWCProjPath.Text = System.IO.Path.Combine(projectDir, customProjName + StringTable.ReadStringAt7062Len14());
                }
                if (ControlExists(StringTable.ReadStringAt8568Len50()))
                {
                    TextBox txtWSProjPath = (TextBox)FindControlByName(StringTable.ReadStringAt8568Len50());
                    // The second path textbox uses a different suffix from the first, with the
                    // same directory and project name.
                    txtWSProjPath.Text = System.IO.Path.Combine(projectDir, customProjName + StringTable.ReadStringAt7494Len20());
                }

                String wizardLogoPath = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.ReadStringAt7042Len20());

                //-- set project name defaults here
                if (ControlExists(StringTable.ReadStringAt6686Len40()))
                {
                    TextBox txtWCProjName = (TextBox)FindControlByName(StringTable.ReadStringAt6686Len40());
                    // Both project-name textboxes start with the same custom project name.
                    txtWCProjName.Text = customProjName;
                }
                if (ControlExists(StringTable.ReadStringAt5858Len38()))
                {
                    TextBox txtWSProjName = (TextBox)FindControlByName(StringTable.ReadStringAt5858Len38());
                    txtWSProjName.Text = customProjName;
                }
                if (ControlExists(StringTable.ReadStringAt14408Len22()))
                {
                    TextBox txtUserName = (TextBox)FindControlByName(StringTable.ReadStringAt14408Len22());
                    // Filled from the user name of the person running the process, as
                    // Environment.UserName reports it.
                    txtUserName.Text = System.Environment.UserName;
                }
                if (ControlExists(StringTable.ReadStringAt28594Len28()))
                {
                    TextBox txtRegCompName = (TextBox)FindControlByName(StringTable.ReadStringAt28594Len28());
                    txtRegCompName.Text = BaseGenerator.GetRegisteredCompanyName();
                }

                // Image.FromFile throws if the file is missing or not an image; the catch then
                // logs it and the title and button steps below do not run.
                wc.Picture = System.Drawing.Image.FromFile(System.IO.Path.Combine(wizardLogoPath, StringTable.ReadStringAt4378Len22()));
                wc.Title = StringTable.ReadStringAt3932Len36();

                // The version param is uppercased before comparing, so matching does not depend on
                // its case; either of the two strings picks one title suffix and anything else
                // picks the other.
                string strProductVersion = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.ReadStringAt11330Len24()).ToString().ToUpper();
                if (strProductVersion == StringTable.ReadStringAt10894Len18()
                    || strProductVersion == StringTable.ReadStringAt3290Len18())
                {
                    wc.Title += StringTable.ReadStringAt2942Len12();
                }
                else
                {
                    wc.Title += StringTable.ReadStringAt2746Len12();
                }

                // The title gets a further suffix in the mode matching this string; in other modes
                // the register and balloon-help buttons are hidden instead.
                if (ParamCache.GlobalWizardParams.RuntimeMode == StringTable.ReadStringAt39878Len8())
                {
                    wc.Title += StringTable.ReadStringAt2404Len36();
                }
                else
                {
                    if (ControlExists(StringTable.ReadStringAt1544Len22()))
                    {
                        CATRegisterButton btnReg = (CATRegisterButton)FindControlByName(StringTable.ReadStringAt1544Len22());
                        btnReg.Visible = false;
                    }
                    if (ControlExists(StringTable.ReadStringAt896Len22()))
                    {
                        CATBalloonHelpButton btnBalHelp = (CATBalloonHelpButton)FindControlByName(StringTable.ReadStringAt896Len22());
                        btnBalHelp.Visible = false;
                    }
                }

            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);

            }

        }

        /// <summary>
        /// This method sets the Enabled state on the form depending on conditions
        /// For example: you can enable/disable pages, as well as controls within pages.
        /// Within a page, there may be controls appropriates switched on this page and not another.
        /// </summary>
        public override void ProcessWizardPageState()
        {
            //-- this method controls the state of the form, depending on the context.
            //-- for example, which controls are enabled, frontloaded by evaluation of the
            //-- information version. free version should not allow a user to select anything and use it, whereas the developer should be able to do more. 
            //-- finally, you may switch on the context menu and change form based on the COM parameters being present.

            try
            {
                bool bState;
                // Each page flag is a param compared, after uppercasing, with the same string;
                // here a match enables the first page and anything else disables it.
                string strState = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.ReadStringAt24912Len34()).ToString().ToUpper();
                if (strState == StringTable.ReadStringAt18106Len8())
                {
                    bState = true;
                }
                else
                {
                    bState = false;
                }
                SetWizardPageEnabled(StringTable.ReadStringAt10222Len40(), bState);

                // The second param works the same way for its own page.
                strState = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.ReadStringAt40198Len36()).ToString().ToUpper();
                if (strState == StringTable.ReadStringAt18106Len8())
                {
                    bState = true;
                }
                else
                {
                    bState = false;
                }
                SetWizardPageEnabled(StringTable.ReadStringAt39646Len48(), bState);

                // This test is inverted: a match disables the four pages below and any other value
                // enables them.
                strState = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.ReadStringAt38984Len20()).ToString().ToUpper();
                if (strState == StringTable.ReadStringAt18106Len8())
                {
                    bState = false;
                }
                else
                {
                    bState = true;
                }

                SetWizardPageEnabled(StringTable.ReadStringAt32010Len32(), bState);
                SetWizardPageEnabled(StringTable.ReadStringAt23820Len32(), bState);
                SetWizardPageEnabled(StringTable.ReadStringAt37610Len30(), bState);
                SetWizardPageEnabled(StringTable.ReadStringAt37224Len30(), bState);

                strState = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.ReadStringAt36758Len44()).ToString().ToUpper();
                // A match enables one page and lets the lookup param choose among two more;
                // without a match all three are disabled.
                if (strState == StringTable.ReadStringAt18106Len8())
                {
                    bState = true;
                    SetWizardPageEnabled(StringTable.ReadStringAt35792Len48(), true);

                    string strLookupEnabledState = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.ReadStringAt10756Len30()).ToString().ToUpper();
                    // Each of the two lookup pages is enabled only when the lookup param equals
                    // its own string, so any other value disables both.
                    if (strLookupEnabledState == StringTable.ReadStringAt34696Len16())
                    {
                        SetWizardPageEnabled(StringTable.ReadStringAt34350Len48(), true);
                    }
                    else
                    {
                        SetWizardPageEnabled(StringTable.ReadStringAt34350Len48(), false);
                    }

                    if (strLookupEnabledState == StringTable.ReadStringAt33514Len30())
                    {
                        SetWizardPageEnabled(StringTable.ReadStringAt33032Len48(), true);
                    }
                    else
                    {
                        SetWizardPageEnabled(StringTable.ReadStringAt33032Len48(), false);
                    }


                }
                else
                {
                    bState = false;
                    SetWizardPageEnabled(StringTable.ReadStringAt35792Len48(), false);
                    SetWizardPageEnabled(StringTable.ReadStringAt34350Len48(), false);
                    SetWizardPageEnabled(StringTable.ReadStringAt33032Len48(), false);


                }

            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }

        }

        #endregion

        #region Object Generator


        /// <summary>
        /// a helper method that runs the percentage complete calculation 
        /// for the generator. 
        /// </summary>
        /// <param name="intCount"></param>
        /// <param name="intTotal"></param>
        /// <returns></returns>
        private int CalcGeneratorPercentCompleted(int intCount, int intTotal)
        {
            //-- calculate here
            double dwPct = ((double)intCount / (double)intTotal) * 100;
            // The cast truncates toward zero; for example 1 of 6 gives 16.67, returned as 16, and
            // 2 of 2 gives 100.
            return (int)dwPct;

        }


        /// <summary>
        /// Generates the code that is created from the handler.
        /// </summary>
        public override void GenerateCode()
        {
            //-- This method calls the schema generator
            //-- to generate the resources based on the settings for the wizard.

            string strStatusText = "";
            // Six reader steps each advance this count before they run, giving 16, 33, 50, 66, 83
            // and 100 percent in turn.
            int intProcessRecord_Cnt = 0;
            int intProcessRecord_Total = 6;

            int intPhase_Cnt = 0;
            // Two phases: the reader analysis reports 50 percent and the output generation 100
            // percent.
            int intPhase_Total = 2;

            try
            {
                intPhase_Cnt += 1;
                // Phase progress is reported before any work starts, so listeners see 50 percent
                // while the schema is still being read.
                OnGeneratorPhaseStatusUpdate(CalcGeneratorPercentCompleted(intPhase_Cnt, intPhase_Total));

                SchemaGenerator moSchemaGen = new SchemaGenerator();

                intProcessRecord_Cnt += 1;
                strStatusText = StringTable.ReadStringAt32176Len54();
                OnGeneratorStatusUpdate(strStatusText, CalcGeneratorPercentCompleted(intProcessRecord_Cnt, intProcessRecord_Total));

                //-- get connection defaults
                ParamCache.GlobalWizardParams.FindCustomParamWithDefault(StringTable.ReadStringAt39232Len44(), StringTable.ReadStringAt38572Len6());
                ParamCache.GlobalWizardParams.FindCustomParamWithDefault(StringTable.ReadStringAt24082Len32(), "");
                string curConn = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(StringTable.ReadStringAt40504Len22(), "");

                String strSqlTemp = System.IO.Path.GetTempPath();
                string strWhichConn = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(StringTable.ReadStringAt5878Len18(), StringTable.ReadStringAt38572Len6());
                // The output file name joins the chosen connection and the current connection with
                // a short separator string; both are read with defaults for when the params are
                // missing.
                string strSqlMetaOutFile = strWhichConn + StringTable.ReadStringAt272Len2() + curConn;
                string strSqlMetaOutPath = "";

                string strConnStr = "";
                // Only the first connection item is used; with no items an empty connection string
                // is passed on.
                if (moSchemaGen.ConnectionItems.Count > 0)
                {
                    ConnectionItem item = moSchemaGen.ConnectionItems[0];
                    strConnStr = item.ConnectionString1SqlClient;
                }

                strSqlMetaOutPath = moSchemaGen.CallSqlMetalSetup(strSqlTemp, strSqlMetaOutFile,
                    strWhichConn, strConnStr, true, null);

                // An empty result or a path to a missing file leaves the reader's data context
                // path unchanged and generation carries on.
                if (strSqlMetaOutPath.Length > 0)
                {
                    if (File.Exists(strSqlMetaOutPath))
                    {
                        //-- if the Shared CS file exists, then you can proceed with the ADO
                        SchemaCache.ADOSchemaReader.SetCSDataContextPath(strSqlMetaOutPath);
                    }

                }
                intProcessRecord_Cnt += 1;
                strStatusText = StringTable.ReadStringAt31396Len48();
                OnGeneratorStatusUpdate(strStatusText, CalcGeneratorPercentCompleted(intProcessRecord_Cnt, intProcessRecord_Total));

                // Stored-procedure debugging runs only when this param is true, defaulting to
                // false.
                if (ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(StringTable.ReadStringAt23222Len32(), false) == true)
                {
                    SchemaCache.ADOSchemaReader.DebugStoredProocs();
                }

                intProcessRecord_Cnt += 1;
                strStatusText = StringTable.ReadStringAt30630Len76();
                OnGeneratorStatusUpdate(strStatusText, CalcGeneratorPercentCompleted(intProcessRecord_Cnt, intProcessRecord_Total));

                // Progress for each step is reported before the step runs, so the bar shows 50
                // percent while this third step is still working.
                SchemaCache.ADOSchemaReader.LoadDBAIndices();

                intProcessRecord_Cnt += 1;
                strStatusText = StringTable.ReadStringAt36694Len44();
                OnGeneratorStatusUpdate(strStatusText, CalcGeneratorPercentCompleted(intProcessRecord_Cnt, intProcessRecord_Total));

                SchemaCache.ADOSchemaReader.MigrateTableRelationships();

                intProcessRecord_Cnt += 1;
                strStatusText = StringTable.ReadStringAt28828Len36();
                OnGeneratorStatusUpdate(strStatusText, CalcGeneratorPercentCompleted(intProcessRecord_Cnt, intProcessRecord_Total));

                SchemaCache.ADOSchemaReader.AnalyzeStoredProcs();

                intProcessRecord_Cnt += 1;
                strStatusText = StringTable.ReadStringAt35236Len40();
                OnGeneratorStatusUpdate(strStatusText, CalcGeneratorPercentCompleted(intProcessRecord_Cnt, intProcessRecord_Total));

                SchemaCache.ADOSchemaReader.AnalyzeMetaData();

                // A separate generator does the output, and its GenerateEvent is forwarded through
                // handler, so per-item progress reaches the same status updates as the steps
                // above.
                SchemaGenerator moOutputSchemaGen = new SchemaGenerator();

                moOutputSchemaGen.GenerateEvent += new BaseGenerator.GenerateEventHandler(handler);


                //-- advance the phase counter
                intPhase_Cnt += 1;
                OnGeneratorPhaseStatusUpdate(CalcGeneratorPercentCompleted(intPhase_Cnt, intPhase_Total));


                // Both tests read the same param; one value creates a new solution, another adds
                // to the existing one, and any other value generates nothing, though the last page
                // is still shown.
                if (ParamCache.GlobalWizardParams.FindCustomParam(StringTable.ReadStringAt27864Len20()) == StringTable.ReadStringAt27418Len20())
                {
                    moOutputSchemaGen.CreateSolution();
                }
                if (ParamCache.GlobalWizardParams.FindCustomParam(StringTable.ReadStringAt27864Len20()) == StringTable.ReadStringAt27112Len14())
                {
                    moOutputSchemaGen.AddItemToSolution();
                }

                // Reached only if nothing above threw; on a cancel or any error the wizard is not
                // moved to its last page.
                frmWizard.SetLastWizardPage();


            }
            catch (CancelWizardException ExCancel)
            {
                // A cancel is logged the same way as other errors, and in both cases the method
                // returns normally.
                ExceptionLogger.PublishCATException(ExCancel);
            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);

            }
        }

        /// <summary>
        /// Forwards each generated item's name and percentage; errors in the update are logged here
        /// so they do not propagate back into the generator that raised the event.
        /// </summary>
        private void handler(object sender, GenerateEventArgs e)
        {
            try
            {
                OnGeneratorStatusUpdate(e.GeneratedItem, e.PercentageComplete);
            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }
        }


        #endregion

        #region MetaData Helper Methods

        private void HandleMetaDataExtract()
        {
            try
            {
                //-- Handle meta data operations here
                DataSet oParamSet = null;
                try
                {
                    // If the param lookup or the cast to DataSet throws, extraction is abandoned
                    // without logging.
                    oParamSet = (DataSet)ParamCache.GlobalWizardParams.FindCustomParamObject(StringTable.ReadStringAt37064Len30());
                }
                catch
                {
                    return;
                }
                DataRow oRecord = null;

                // Only the first row of the first table is used; a missing, empty or null
                // parameter set also ends extraction quietly.
                if (oParamSet != null && oParamSet.Tables.Count > 0 && oParamSet.Tables[0].Rows.Count > 0)
                {
                    oRecord = oParamSet.Tables[0].Rows[0];
                }
                else
                {
                    //-- return, because there is no DB parameters set ... 
                    return;
                }
                // The connection string comes from that row and the table prefix from the params;
                // the prefix is passed on to LoadAllCatMenu.
                String strConn = oRecord[StringTable.ReadStringAt36442Len34()].ToString();
                String strTablePrefix = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.ReadStringAt5864Len22());
                //-- get a connection to the CAT_tables.
                using (OleDbConnection cn = new OleDbConnection(strConn))
                {
                    // The using block disposes the connection even when a row fails below;
                    // entities added before a failure stay in SchemaCache.GlobalEntities.
                    cn.Open();
                    DataSet dsCatMenu = null;
                    // With no catalog menu dsCatMenu stays null, and the entity tree is left
                    // untouched.
                    if (MetaDataHelper.CatMenuExists(cn))
                    {
                        dsCatMenu = MetaDataHelper.LoadAllCatMenu(cn, strTablePrefix);
                    }
                    //-- begin adding records to the Entity tree from the XML Database.
                    if (dsCatMenu != null && dsCatMenu.Tables.Count > 0 && dsCatMenu.Tables[0].Rows.Count > 0)
                    {
                        //-- get rid of the generic tables created from the OLEDB database
                        PrepareEntityTreeForXMLTreeExtract();

                        foreach (DataRow oTargetRow in dsCatMenu.Tables[0].Rows)
                        {
                            // This column goes through int.Parse directly, unlike the others that
                            // use ConvertString_ToInt, so a non-numeric value ends the whole loop
                            // through the outer catch.
                            int sid = int.Parse(oTargetRow[StringTable.ReadStringAt26394Len12()].ToString());
                            string login = oTargetRow[StringTable.ReadStringAt5338Len28()].ToString();
                            string tableName = oTargetRow[StringTable.ReadStringAt3664Len10()].ToString();
                            string tableAlias = oTargetRow[StringTable.ReadStringAt9570Len8()].ToString();
                            string tableDesc = oTargetRow[StringTable.ReadStringAt19372Len14()].ToString();
                            // Parsed with bool.Parse rules: only text such as True or false
                            // counts, and anything else becomes false.
                            bool hasLookup = ConvertString_ToBoolean(oTargetRow[StringTable.ReadStringAt1620Len14()].ToString());
                            string tableGroup = oTargetRow[StringTable.ReadStringAt204Len8()].ToString();
                            string baseGuid = oTargetRow[StringTable.ReadStringAt28240Len28()].ToString();
                            int menuRecordID = ConvertString_ToInt(oTargetRow[StringTable.ReadStringAt26382Len24()].ToString());
                            int useGuid = ConvertString_ToInt(oTargetRow[StringTable.ReadStringAt4362Len6()].ToString());
                            // Non-numeric text in these columns becomes 0 through
                            // ConvertString_ToInt.
                            int tableID = ConvertString_ToInt(oTargetRow[StringTable.ReadStringAt5948Len16()].ToString());
                            string postFix = oTargetRow[StringTable.ReadStringAt6Len10()].ToString();

                            // Every row gets the same group and type strings, so the guid and
                            // numeric type lookups give the same results on each pass.
                            string entityGroup = StringTable.ReadStringAt12316Len8();
                            string entityType = StringTable.ReadStringAt3488Len8();
                            string entityGuidValue = GetEntityGuidValueFromEntityType(entityType);
                            int pSid = GetIsEntType_ByEntGuid(entityType);
                            bool hasPSid = false;
                            bool showInTreeView = false;

                            // Tables with an id of 10000 or more are shown in the tree view with
                            // hasPSid set; for example 10005 sets both flags and 42 leaves both
                            // false.
                            if (tableID >= 10000)
                            {
                                showInTreeView = true; //-- set this to true, it will be a primary aggregate
                                hasPSid = true;

                            }

                            int entityID = MetaDataHelper.CatMenuRecordEntityId(cn, menuRecordID);
                            // A zero entity id from the menu record is replaced by 1.
                            if (entityID == 0)
                            {
                                entityID = 1;
                            }

                            // The table name is passed for two separate name arguments.
                            EntityDomain oEntityDom = new EntityDomain(SchemaCache.GlobalEntities, entityGroup, tableID, entityType, tableName,
                                tableName, pSid, entityGuidValue, hasPSid, showInTreeView, entityID, useGuid);
                            oEntityDom.SetAttribute(StringTable.ReadStringAt9570Len8(), tableAlias);
                            oEntityDom.SetAttribute(StringTable.ReadStringAt19372Len14(), tableDesc);
                            // The lookup flag is stored as text from bool.ToString, so it reads
                            // True or False.
                            oEntityDom.SetAttribute(StringTable.ReadStringAt1620Len14(), hasLookup.ToString());
                            oEntityDom.SetAttribute(StringTable.ReadStringAt28240Len28(), baseGuid);
                            oEntityDom.SetAttribute(StringTable.ReadStringAt6Len10(), postFix);
                            oEntityDom.SaveParameters();
                            // Keys are the group, a separator string and the table id, uppercased;
                            // for a repeated table id the first entity added wins and later ones
                            // are not inserted, though they were still built and had
                            // SaveParameters called.
                            string nodeName = entityGroup + StringTable.ReadStringAt8692Len2() + tableID.ToString();
                            if (SchemaCache.GlobalEntities.ContainsKey(nodeName.ToUpper()) == false)
                            {
                                SchemaCache.GlobalEntities.Add(nodeName.ToUpper(), oEntityDom);
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }
        }

        private void PrepareEntityTreeForXMLTreeExtract()
        {
            // Acts on the same group string given to every new entity in HandleMetaDataExtract,
            // and is called there only after the catalog menu returned rows.
            SchemaCache.GlobalEntities.DeleteEnitityNode(StringTable.ReadStringAt12316Len8(), 10);
        }


        /// <summary>
        /// returns the guid value stored for an entity type
        /// </summary>
        /// <param name="strEntityType"></param>
        /// <returns></returns>
        private string GetEntityGuidValueFromEntityType(string strEntityType)
        {
            string strVal = "";
            try
            {
                DataView dv = new DataView();
                // Only the first table of SchemaCache.dsEntityTypes is searched, through a
                // read-only view.
                dv.Table = SchemaCache.dsEntityTypes.Tables[0];
                dv.AllowDelete = false;
                dv.AllowEdit = false;
                dv.AllowNew = false;
                // The filter puts the value between two strings from the table;
                // GetIsEntType_ByEntGuid builds its filter the same way on the same column.
                dv.RowFilter = StringTable.ReadStringAt17460Len28() + strEntityType + StringTable.ReadStringAt838Len2();
                dv.Sort = StringTable.ReadStringAt17460Len20();
                // The loop keeps overwriting, so with several matches the value from the last row
                // in sort order is returned; no match leaves the empty string.
                foreach (DataRowView iRow in dv)
                {
                    strVal = iRow[StringTable.ReadStringAt29656Len28()].ToString();
                }
            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }
            return strVal;
        }

        /// <summary>
        /// returns the numeric entity type stored for an entity type
        /// </summary>
        /// <param name="strEntGuid"></param>
        /// <returns></returns>
        private int GetIsEntType_ByEntGuid(string strEntGuid)
        {
            int iVal = 0;
            try
            {
                DataView dv = new DataView();
                dv.Table = SchemaCache.dsEntityTypes.Tables[0];
                dv.AllowDelete = false;
                dv.AllowEdit = false;
                dv.AllowNew = false;
                dv.RowFilter = StringTable.ReadStringAt17460Len28() + strEntGuid + StringTable.ReadStringAt838Len2();
                dv.Sort = StringTable.ReadStringAt17460Len20();
                foreach (DataRowView iRow in dv)
                {
                    // Same filter as GetEntityGuidValueFromEntityType but a different column,
                    // converted to int; no match or non-numeric text gives 0, and if several rows
                    // match the last in sort order wins.
                    iVal = ConvertString_ToInt(iRow[StringTable.ReadStringAt9570Len8()].ToString());
                }
            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }

            return iVal;

        }



        /// <summary>
        /// coverts a string to an integer
        /// </summary>
        /// <param name="strVal"></param>
        /// <returns></returns>
        private int ConvertString_ToInt(string strVal)
        {
            return ConvertString_ToInt(strVal, 0);
        }
        /// <summary>
        /// coverts a string to an integer
        /// </summary>
        /// <param name="strVal"></param>
        /// <param name="intDefault"></param>
        /// <returns></returns>
        private int ConvertString_ToInt(string strVal, int intDefault)
        {
            int retVal = intDefault;
            try
            {
                // int.Parse throws on null, empty, non-numeric or out-of-range text, and each case
                // returns the default; for example "12" gives 12 and "abc" gives 0 through the
                // one-argument overload.
                retVal = int.Parse(strVal);
            }
            catch
            {
                retVal = intDefault;
            }

            return retVal;
        }
        /// <summary>
        /// coverts a string to a boolean
        /// </summary>
        /// <param name="chkChecked"></param>
        /// <returns></returns>
        private bool ConvertString_ToBoolean(string chkChecked)
        {
            return ConvertString_ToBoolean(chkChecked, false);
        }

        /// <summary>
        /// coverts a string to a boolean
        /// </summary>
        /// <param name="chkChecked"></param>
        /// <param name="blnDefault"></param>
        /// <returns></returns>
        private bool ConvertString_ToBoolean(string chkChecked, bool blnDefault)
        {
            bool retVal = blnDefault;
            try
            {
                // bool.Parse accepts True or False in any case with surrounding spaces; text such
                // as "1" or "yes" throws and yields the default.
                retVal = bool.Parse(chkChecked);
            }
            catch
            {
                retVal = blnDefault;
            }

            return retVal;
        }

        #endregion

        #region Extraction Software Helper Methods



        /// <summary>
        /// returns the project names found as directories below the XML root
        /// </summary>
        /// <returns></returns>
        private string[] GetDatabaseProjectNames()
        {
            // Reads the root from the params and lists its immediate subdirectories; a missing
            // root makes GetDirectories throw to the caller.
            string strRootDir = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.ReadStringAt25770Len24());
            //-- get project names based on the XMLPath directories
            string[] retList = System.IO.Directory.GetDirectories(strRootDir);

            for (int ii = 0; ii < retList.Length; ii++)
            {
                string strWork = retList[ii];

                // Strips the root plus a separator string from each full path, leaving the
                // directory name; an entry equal to one excluded name is set to empty rather than
                // removed, so the array keeps its length and callers must skip blanks.
                strWork = strWork.Replace(strRootDir + StringTable.ReadStringAt3348Len2(), "");
							
                if (strWork == StringTable.ReadStringAt3332Len16())
                {
                    retList[ii] = "";
                }
                else 
                {

                    retList[ii] = strWork;
                }

            }
            return retList;
        }


        /// <summary>
        /// selects the item in a combo box that matches the value chosen in a source combo box
        /// and stores that value as a custom param
        /// </summary>
        /// <param name="strWhichComboBox"></param>
        /// <param name="strSourceComboBox"></param>
        private void SetComboBoxFromSourceComboBox(string strWhichComboBox, string strSourceComboBox)
        {
            // Both combos must exist; otherwise neither a selection nor a param is written.
            if (ControlExists(strWhichComboBox) && ControlExists(strSourceComboBox))
            {
                ComboBox cmbTarget = (ComboBox)FindControlByName(strWhichComboBox);
                ComboBox cmbSource = (ComboBox)FindControlByName(strSourceComboBox);

                // The source's display text is used unless its selected item is a CATListItem, in
                // which case that item's Value is used.
                string strValue = cmbSource.Text;
                if (cmbSource.SelectedItem is CATListItem)
                {
                    CATListItem oSourceItem = (CATListItem)cmbSource.SelectedItem;
                    strValue = oSourceItem.Value;
                }

                if (strValue.Length > 0)
                {
                    try
                    {
                        // Selects the first target item whose Value matches; no match leaves the
                        // selection as it was, and a target item that is not a CATListItem makes
                        // the cast throw, which the empty catch ignores, ending the search.
                        for (int ii = 0; ii < cmbTarget.Items.Count; ii++)
                        {
                            CATListItem oItem = (CATListItem)cmbTarget.Items[ii];
                            if (oItem.Value == strValue)
                            {
                                cmbTarget.SelectedIndex = ii;
                                break;
                            }
                        }
                    }
                    catch
                    {
                    }
                }
                else if (cmbTarget.Items.Count > 0)
                {
                    // An empty source value falls back to the target's first item when it has any.
                    cmbTarget.SelectedIndex = 0;
                }

                // The param gets the source value even when no target item matched, and an empty
                // value is stored as empty rather than as the first item's value.
                ParamCache.GlobalWizardParams.AddCustomParam(cmbTarget.Tag.ToString(), strValue);
            }
        }
        #endregion

        #region "Notify Project Support For adding Connect Menus on File Search or Other Locations"

        /// <summary>
        /// 
        /// </summary>
        /// <param name="ConnectionName"></param>
        /// <param name="SchemaName"></param>
        /// <param name="TableName"></param>
        /// <param name="ADOTablePropertyNames"></param>
        /// <param name="ADOTableProperties"></param>
        public override void SetADOTableProperties(string ConnectionName, string SchemaName, string TableName, string[] ADOTablePropertyNames, object[] ADOTableProperties)
        {
            // Does nothing when no table matches all three names.
            ADOTable item = GetADOTable(ConnectionName, SchemaName, TableName);
            
            if (item != null)
            {
                for (int ii = 0; ii < ADOTablePropertyNames.Length; ii++)
                {
                    // Names and values are paired by index over the names array; a name with no
                    // public property makes GetProperty return null and the call throws, and a
                    // values array shorter than the names throws as well. For example names
                    // {"A","B"} with values {1,2} set A to 1 and B to 2.
                    item.GetType().GetProperty(ADOTablePropertyNames[ii]).SetValue(item, ADOTableProperties[ii], null);
                }
            }
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="ConnectionName"></param>
        /// <param name="SchemaName"></param>
        /// <param name="TableName"></param>
        /// <returns></returns>
        private ADOTable GetADOTable(string ConnectionName, string SchemaName, string TableName) {

            // Returns the first table whose connection, schema and table names all match exactly,
            // compared case-sensitively; null when the reader has no table list or nothing
            // matches.
            if(SchemaCache.ADOSchemaReader.Tables != null)
            {
                foreach(ADOTable item in SchemaCache.ADOSchemaReader.Tables)
                {
                    if(item.ConnectionName == ConnectionName && item.Schema == SchemaName && item.TableName == TableName)
                    {
                        return item;
                    }
                }

            }
            return null;
        }

        public override void LoadADOSchemaReader()
        {
            // Delegates to SchemaCache, the same call OnWizardPageLeave makes before its metadata
            // extract.
            SchemaCache.LoadADOSchemaReader();

        }

        public override void LoadItemTreeView(ref System.Windows.Forms.TreeView tvwTables)
        {
            SchemaCache.ADOSchemaReader.LoadItemTreeview(tvwTables);
        }

        public override void ClearSchemaCache()
        {
            // Clears the cache without resetting HasRunMetadataExtract, unlike the constructor.
            SchemaCache.Clear();
        }

        public override void ReadSchemaFromTreeview(ref TreeView tvwTables, bool LoadColumn, bool LoadRelationships)
        {
            SchemaCache.ADOSchemaReader.ReadSchemaFromTreeview(tvwTables, LoadColumn, LoadRelationships);
        }

        public override bool QueueIntegrityCheck()
        {
            // Stamps the queued tables with the current local time and returns whatever
            // Placeholder reports.
            return Placeholder.QueueTableForIntegrity(SchemaCache.ADOSchemaReader.Tables, DateTime.Now);
        }



        #region Schema Read Tables Methods
        /// <summary>
        /// 
        /// </summary>
        /// <param name="schemaReadEventHandler"></param>
        public override void AddSchemaReadEventHandler(BaseSchemaReader.SchemaReadEventHandler schemaReadEventHandler)
        {
            // Adds to the cached reader's SchemaReadEvent; adding the same handler twice
            // subscribes it twice.
            SchemaCache.ADOSchemaReader.SchemaReadEvent += schemaReadEventHandler;
        }

        #endregion

        public override void ShowAttributeEditor(TreeNodeCollection tvwTableNodes)
        {
            // The wait cursor is set before the form is built; ShowDialog blocks until the editor
            // is closed.
            Cursor.Current = Cursors.WaitCursor;
            SchemaBrowserForm oSchemaEdit = new SchemaBrowserForm(tvwTableNodes, true);
            oSchemaEdit.ShowDialog();

        }

        public override void ShowErrorList() 
        { 
            Cursor.Current = Cursors.WaitCursor;
            // Opens the table error form modally after the same wait-cursor step as
            // ShowAttributeEditor.
            PelnoBex.SchemaHandler.SchemaHandlerADO.TableErrorForm oTableError = new PelnoBex.SchemaHandler.SchemaHandlerADO.TableErrorForm();
            oTableError.ShowDialog();
        }

        public override void SetHasRequestedCancel(bool HasRequestedCancel)
        {
            // Records the cancel request in SchemaCache, where the constructor resets it to false.
            SchemaCache.HasRequestedCancel = HasRequestedCancel;
        }

        #endregion

        #region Property Processing

        public override BaseServices.Wrappers.ADOTableWrapper[] CopyADOTables()
        {
            if (SchemaCache.ADOSchemaReader.Tables != null)
            {
                // Copies each table's names, form, service and layer settings into a new wrapper,
                // in the reader's enumeration order; the array is sized to the table count.
                BaseServices.Wrappers.ADOTableWrapper[] retVal = new BaseServices.Wrappers.ADOTableWrapper[SchemaCache.ADOSchemaReader.Tables.Count];
                int ii = 0;
                foreach (ADOTable item in SchemaCache.ADOSchemaReader.Tables)
                {
                    BaseServices.Wrappers.ADOTableWrapper wrapper = new BaseServices.Wrappers.ADOTableWrapper(item.Schema, item.TableName, item.ConnectionName, item.EditForm, item.ViewForm, item.ListForm, item.WebService, item.UseWebService, item.BusinessLayer, item.DataLayer);
	                retVal.SetValue(wrapper, ii);
                    ii++;
                }
                return retVal;
            }
            // Null, not an empty array, when the reader has no table list.
            return null;
        }

        #endregion

        #region Override Methods

        public override void AddGeneratorStatusUpdateEvent(BaseOrchestrator.GeneratorStatusUpdateEventHandler generatorStatusUpdateEventHandler)
        {
            // Adds handlers to the base class's status events; the same handler added twice is
            // called twice.
            GeneratorStatusUpdateEvent += generatorStatusUpdateEventHandler;
        }
        public override void AddGeneratorPhaseStatusUpdateEvent(BaseOrchestrator.GeneratorPhaseStatusUpdateEventHandler generatorPhaseStatusUpdateEventHandler)
        {
            GeneratorPhaseStatusUpdateEvent += generatorPhaseStatusUpdateEventHandler;
        }


        #endregion
    }
}
