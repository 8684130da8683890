using System;
using EnvDTE;
using System.Windows.Forms;
using Microsoft.Win32;
using PelnoBex.BaseServices.WizardForm;
using Crownwood.Magic.Controls;
using PelnoBex.BaseServices.SchemaReader;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.Wrappers;
using PelnoBex.BaseServices.ExceptionHandler;

namespace PelnoBex.BaseServices.Orchestration
{
    public class BaseOrchestrator
    {
        /// <summary>
        /// Reference to our DTE
        /// </summary>
        public _DTE DTE;	//need this as a public variable so it can be accessed by the Client
        /// <summary>
        /// Reference to a wizard form
        /// </summary>
        public PelnoBex.BaseServices.WizardForm.BaseWizard frmWizard;	//need this as a public variable so it can be accessed by the Client

        /// <summary>
        /// Delegate
        /// </summary>
        public delegate void GeneratorStatusUpdateEventHandler(string GeneratedItem, int PercentageComplete);

        /// <summary>
        /// Delegate
        /// </summary>
        public delegate void GeneratorPhaseStatusUpdateEventHandler(int PercentageComplete);

        protected virtual void OnGeneratorStatusUpdate(string GeneratedItem, int PercentageComplete)
        {
            try
            {
                if (generatorStatusUpdate != null)
                {
                    generatorStatusUpdate(GeneratedItem, PercentageComplete);
                }
            }
            catch (System.Exception anyException)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(anyException);
            }
        }

        protected virtual void OnGeneratorPhaseStatusUpdate(int PercentageComplete)
        {
            try
            {
                if (generatorPhaseStatusUpdate != null)
                {
                    generatorPhaseStatusUpdate(PercentageComplete);
                }
            }
            catch (System.Exception anyException)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(anyException);
            }
        }

        private GeneratorStatusUpdateEventHandler generatorStatusUpdate;
        private GeneratorPhaseStatusUpdateEventHandler generatorPhaseStatusUpdate;

        public event GeneratorStatusUpdateEventHandler GeneratorStatusUpdateEvent
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                generatorStatusUpdate += value;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                generatorStatusUpdate -= value;
            }
        }

        public event GeneratorPhaseStatusUpdateEventHandler GeneratorPhaseStatusUpdateEvent
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                generatorPhaseStatusUpdate += value;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                generatorPhaseStatusUpdate -= value;
            }
        }

        /// <summary>
        /// Constructor to catch initial application object
        /// </summary>
        public BaseOrchestrator()
        {
            try
            {
                DTE = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.ApplicationObject;
            }
            catch (System.Exception anyException)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(anyException);
            }
        }

        /// <summary>
        /// Displays the code generator wizard form
        /// </summary>
        public void DisplayWizardForm()
        {
            try
            {
                string wizardFilePath = "";
                string wizardFileDirectory = ParamCache.GlobalWizardParams.FindCustomParam("WIZDATALOCATION");
                string wizardFileName = ParamCache.GlobalWizardParams.FindCustomParam("WIZDATAFORMFILE");
                wizardFilePath = System.IO.Path.Combine(System.IO.Path.Combine(wizardFileDirectory, wizardFileName), @"Base");
                frmWizard = new PelnoBex.BaseServices.WizardForm.BaseWizard(wizardFilePath, this, ".PelnoBex/Form");
                frmWizard.ShowDialog();
            }
            catch (System.Exception anyException)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(anyException);
            }
        }

        /// <summary>
        /// Interface for client to reference controls on the form
        /// </summary>
        /// <param name="ControlName"></param>
        /// <returns></returns>
        public System.Windows.Forms.Control FindControlByName(string ControlName)
        {
            return frmWizard.FindControlByName(ControlName);
        }

        /// <summary>
        /// Interface for client to questions about controls on the form
        /// </summary>
        /// <param name="ControlName"></param>
        /// <returns></returns>
        public bool ControlExists(string ControlName)
        {
            return frmWizard.ControlExists(ControlName);
        }

        /// <summary>
        /// A generic event handler for controls on the UI;
        /// Deriving classes may choose to override it
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public virtual void GenericEvent_SelectedIndexChanged(System.Object sender, System.EventArgs e)
        {
        }

        /// <summary>
        /// A generic event handler for data grids on the UI;
        /// Deriving classes may choose to override it
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public virtual void GenericEventDataGrid_MouseUp(System.Object sender, System.Windows.Forms.MouseEventArgs e)
        {
        }

        /// <summary>
        /// This method is where you should manage all the logic for entering any wizard page;
        /// Deriving classes may choose to override it
        /// </summary>
        public virtual void OnWizardPageEnter(Crownwood.Magic.Controls.WizardPage wp, Crownwood.Magic.Controls.WizardControl wc)
        {
        }

        /// <summary>
        /// This method is where you should manage all the logic for leaving any wizard page;
        /// Deriving classes may choose to override it
        /// </summary>
        public virtual void OnWizardPageLeave(Crownwood.Magic.Controls.WizardPage wp, Crownwood.Magic.Controls.WizardControl wc)
        {
        }

        // This event handler is called when Cancel button is clicked...
        /// <summary>
        /// This method is where you should manage all the logic for event-handling the wizard cancel click;
        /// Deriving classes may choose to override it
        /// </summary>
        public virtual bool OnCancelClick(Crownwood.Magic.Controls.WizardPage wp, Crownwood.Magic.Controls.WizardControl wc)
        {
            return true;
        }

        // This event handler is called when Back button is clicked...
        /// <summary>
        /// This method is where you should manage all the logic for event-handling the wizard back click;
        /// Deriving classes may choose to override it
        /// </summary>
        public virtual bool OnBackClick(Crownwood.Magic.Controls.WizardPage wp, Crownwood.Magic.Controls.WizardControl wc)
        {
            return true;
        }

        // This event handler is called when Next button is clicked...
        /// <summary>
        /// This method is where you should manage all the logic for event-handling the wizard next click;
        /// Deriving classes may choose to override it
        /// </summary>
        public virtual bool OnNextClick(Crownwood.Magic.Controls.WizardPage wp, Crownwood.Magic.Controls.WizardControl wc)
        {
            return true;
        }

        /// <summary>
        /// This method is where you should add the logic for code you would like to execute
        /// before the wizard form is presented to the user;
        /// The parameter wc represents the wizard-control UI reference.
        /// Deriving classes may choose to override it
        /// </summary>
        public virtual void InitWizard(Crownwood.Magic.Controls.WizardControl wc)
        {
        }

        /// <summary>
        /// This method is where you should put logic to call methods like: SetWizardPageEnabled
        /// </summary>
        public virtual void ConfigureWizard(Crownwood.Magic.Controls.WizardControl wc)
        {
        }

        /// <summary>
        /// Allow you to set whole wizard pages enabled/disabled
        /// </summary>
        public void SetWizardPageEnabled(string PageName, bool Enabled)
        {
            frmWizard.SetWizardPageEnabled(PageName, Enabled);
        }

        /// <summary>
        /// This method is where you should put logic to call methods like: SetWizardPageEnabled;
        /// Deriving classes may choose to override it
        /// </summary>
        public virtual void ProcessWizardPageState()
        {
        }

        public virtual ADOTableWrapper[] CopyADOTables()
        {
            return null;
        }

        public virtual void SetADOTableProperties(string ConnectionName, string SchemaName, string TableName, string[] ADOTablePropertyNames, object[] ADOTableProperties)
        {
        }

        public virtual void LoadADOSchemaReader()
        {
        }

        public virtual void LoadItemTreeView(ref System.Windows.Forms.TreeView tvwTables)
        {
        }

        /// <summary>
        /// Clear the entire schema cache if one exists
        /// </summary>
        public virtual void ClearSchemaCache()
        {
        }

        public virtual void ReadSchemaFromTreeview(ref System.Windows.Forms.TreeView tvwTables, bool LoadColumn, bool LoadRelationships)
        {
        }

        public virtual bool QueueIntegrityCheck()
        {
            return false;
        }

        /// <summary>
        /// Client's must override this method if they want to be able to join their own
        /// event handler to this one
        /// </summary>
        public virtual void AddSchemaReadEventHandler(PelnoBex.BaseServices.SchemaReader.BaseSchemaReader.SchemaReadEventHandler schemaReadEventHandler)
        {
        }

        public virtual void ShowAttributeEditor(System.Windows.Forms.TreeNodeCollection tvwTableNodes)
        {
        }

        public virtual void ShowErrorList()
        {
        }

        /// <summary>
        /// When a client has displayed a progress bar to the UI and gives the user
        /// an option to cancel the processing, it should call this method to [Force]
        /// the generator to stop/cancel mid-way through processing
        /// </summary>
        public virtual void SetHasRequestedCancel(bool HasRequestedCancel)
        {
        }

        /// <param name="generatorStatusUpdateEventHandler"></param>
        public virtual void AddGeneratorStatusUpdateEvent(PelnoBex.BaseServices.Orchestration.BaseOrchestrator.GeneratorStatusUpdateEventHandler generatorStatusUpdateEventHandler)
        {
        }

        /// <param name="generatorPhaseStatusUpdateEventHandler"></param>
        public virtual void AddGeneratorPhaseStatusUpdateEvent(PelnoBex.BaseServices.Orchestration.BaseOrchestrator.GeneratorPhaseStatusUpdateEventHandler generatorPhaseStatusUpdateEventHandler)
        {
        }

        public virtual void GenerateCode()
        {
        }
    }//end BaseOrchestrator
}
