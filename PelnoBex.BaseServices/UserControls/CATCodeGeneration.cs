/*
 * Shows a code-generation page in the wizard: a progress view first, then a result view. When the
 * page is entered at runtime, it turns off navigation and writes the collected wizard parameters
 * as settings to the database named by the connection parameter. It then calls the root form's
 * GenerateCode synchronously, switches to the result view and enables Finish. Progress reaches the
 * page through two handlers registered on the root form at construction; they clamp percentages to
 * the bars' range and pump messages so the screen repaints. Position, size, name and parameter tag
 * come from the XML definition through the base class tag helpers, applied over reset defaults.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Xml;
using System.Diagnostics;

namespace PelnoBex.BaseServices.UserControls
{
	/// <summary>
	/// Generation page: on entering it saves database settings, runs generation synchronously, then
	/// switches to the post-generation view.
	/// </summary>
	public class CATCodeGeneration : PelnoBex.BaseServices.UserControls.CATBaseUserControl
	{
		#region "Internal Constants
		/// <summary>
		/// PreGeneration shows the labels, progress bars and Begin button; Generation shows the
		/// result label and, when errors were logged, the exceptions button.
		/// </summary>
		private enum ViewMode
		{
			PreGeneration,
			Generation
		}

		#endregion

		#region "Sub Controls"
		/// <summary>
		/// Tracks which set of child controls is shown; changed only through
		/// UpdateControlDisplay(ViewMode).
		/// </summary>
		private ViewMode CurrentViewMode = ViewMode.PreGeneration;
		/// <summary>
		/// Label text and layout are set in InitializeComponent; only lblTaskProgress,
		/// lblGenerationStatus and the progress bars change at runtime.
		/// </summary>
		private System.Windows.Forms.Label lblStatusMessage;
		private System.Windows.Forms.Label lblTaskProgress;
		private System.Windows.Forms.ProgressBar pbTaskProgress;
		private System.Windows.Forms.ProgressBar pbOverallProgress;
		private System.Windows.Forms.Button btnBegin;
		private System.Windows.Forms.Label lblGenerationStatus;
		private System.Windows.Forms.Button btnShowExceptions;
		#endregion "Sub Controls"

		#region "Constructors/Destructors"
		/// <summary>
		/// With no XML node the control keeps the values from SetWizardParametersToDefaults, so its
		/// size stays reset, not the designer's 663 by 231.
		/// </summary>
		public CATCodeGeneration(BaseServices.WizardForm.BaseWizard objRootForm) : base(objRootForm)
		{
			//initialise
			InitializeComponent();

			//set parameter defaults
			SetDefaultParams(null);
		}

		/// <summary>
		/// The base constructor runs first and stores the root form, so RootForm is already set
		/// when SetDefaultParams registers the progress handlers.
		/// </summary>
		public CATCodeGeneration(XmlNode XmlControlNode,BaseServices.WizardForm.BaseWizard objRootForm) : base(objRootForm)
		{
			//initialise
			InitializeComponent();

			//now that wizard is constructed, set up wizard based on xml node passed in
			SetDefaultParams(XmlControlNode);
		}

		/// <summary>
		/// Progress handlers are registered on every construction with a root form, so each
		/// instance receives status updates for as long as the root form holds the delegates.
		/// </summary>
		private void SetDefaultParams(XmlNode XmlControlNode)
		{
			//overwrite defined parameters with defaults
			SetWizardParametersToDefaults();
			
			//update any user defined parameters
			if (XmlControlNode != null)
			{
				// Fills ControlAttributes and ControlEvents from the node; UpdateControlDisplay
				// below reads only from ControlAttributes, so this call must come first.
				SetCATBaseUserControlParams(XmlControlNode);

				// Calls the parameterless overload that applies tag values, not the view-mode
				// overload.
				UpdateControlDisplay();
						
			}

			//add generation status update events and generation phase change events (or set event handler)
			if (this.RootForm != null)
			{
				// Status updates go to UpdateOverallProgress, which sets the message label and the
				// overall bar; phase updates go to UpdateTaskProgress, which sets only the task
				// bar.
				RootForm.AddGeneratorStatusUpdateEvent(new BaseServices.Orchestration.BaseOrchestrator.GeneratorStatusUpdateEventHandler(UpdateOverallProgress));
				RootForm.AddGeneratorPhaseStatusUpdateEvent(new BaseServices.Orchestration.BaseOrchestrator.GeneratorPhaseStatusUpdateEventHandler(UpdateTaskProgress));
			}
			
		}

		#region "Default initialisation of wizard control"

		#region Default parameter wizard definition
		/// <summary>
		/// Runs before the XML is applied, so any tag in the definition overrides these values and
		/// a tag that is missing keeps them.
		/// </summary>
		private void SetWizardParametersToDefaults()
		{
			this.Enabled = true;
			this.Left = 0;
			this.Top = 0;
			this.Name = "";
			// Width and Height reset to 0; a definition without width or height tags leaves the
			// control at zero size, e.g. only left and top given gives a 0 by 0 page.
			this.Width = 0;
			this.Height = 0;
			// Unlike the settings button, Tag is reset regardless of InWorkBench.
			this.Tag = "";
			this.Visible = true;
		}
		#endregion "Default parameter wizard definition"

		#endregion

		#region Update control navigation display
		/// <summary>
		/// Each property changes only when its tag is present, so a partial definition changes only
		/// the named properties.
		/// </summary>
		private void UpdateControlDisplay()
		{
			// Boolean tags are read case-insensitively through the base helper; a present but
			// unrecognised value such as "yes" sets Enabled to false.
			if (ControlTagExists(Constants.TagEnabled()))
				this.Enabled = GetControlTagValueBool(Constants.TagEnabled());
			// Integer tags that fail to parse come back as 0, so a bad left value moves the
			// control to the edge.
			if (ControlTagExists(Constants.TagLeft()))
				this.Left = GetControlTagValueInt(Constants.TagLeft());
			if (ControlTagExists(Constants.TagTop()))
				this.Top = GetControlTagValueInt(Constants.TagTop());
			if (ControlTagExists(Constants.TagName()))
				this.Name = GetControlTagValueString(Constants.TagName());
			if (ControlTagExists(Constants.TagWidth()))
				this.Width = GetControlTagValueInt(Constants.TagWidth());
			if (ControlTagExists(Constants.TagHeight()))
				this.Height = GetControlTagValueInt(Constants.TagHeight());
			// Tag is the key the base SaveParameters and SetParameters use in the global parameter
			// store, so this tag decides where the page's value is stored.
			if (ControlTagExists(Constants.TagParameterTag()))
				this.Tag = GetControlTagValueString(Constants.TagParameterTag());
			if (ControlTagExists(Constants.TagVisible()))
				this.Visible = GetControlTagValueBool(Constants.TagVisible());
		}

		/// <summary>
		/// Switches between the pre-generation controls and the result view, and retitles the
		/// currently selected wizard page.
		/// </summary>
		private void UpdateControlDisplay(ViewMode strViewMode)
		{
			CurrentViewMode = strViewMode;

			bool bIsPreGenView = (strViewMode == ViewMode.PreGeneration);

			lblStatusMessage.Visible = bIsPreGenView;
			lblTaskProgress.Visible = bIsPreGenView;
			pbTaskProgress.Visible = bIsPreGenView;
			pbOverallProgress.Visible = bIsPreGenView;
			btnBegin.Visible = bIsPreGenView;

			// lblGenerationStatus keeps its designer text unless WizardPageEnter later replaces it
			// with a failure reason.
			lblGenerationStatus.Visible = !bIsPreGenView;
			// The exceptions button can only stay visible, never become visible, here;
			// WizardPageEnter shows it after this call when errors were logged.
			btnShowExceptions.Visible = btnShowExceptions.Visible && !bIsPreGenView;
			
            // SelectedIndex of -1 means no page is selected, so no page titles are changed. Throws
            // if RootForm is null.
            if (RootForm.Wizard.SelectedIndex > -1)
            {
                if (bIsPreGenView)
                {
                    // Only the selected page is retitled, on the assumption that it is this page;
                    // the cast to the tab page type throws if the page is of another type.
                    RootForm.Wizard.WizardPages[RootForm.Wizard.SelectedIndex].CaptionTitle = Constants.PreGenerationCaptionTitle();
                    RootForm.Wizard.WizardPages[RootForm.Wizard.SelectedIndex].SubTitle = Constants.PreGenerationSubTitle();
                    ((Crownwood.Magic.Controls.TabPage)RootForm.Wizard.WizardPages[RootForm.Wizard.SelectedIndex]).Title = Constants.PreGenerationTitle();
                }
                else
                {
                    RootForm.Wizard.WizardPages[RootForm.Wizard.SelectedIndex].CaptionTitle = Constants.GenerationCaptionTitle();
                    RootForm.Wizard.WizardPages[RootForm.Wizard.SelectedIndex].SubTitle = Constants.GenerationSubTitle();
                    ((Crownwood.Magic.Controls.TabPage)RootForm.Wizard.WizardPages[RootForm.Wizard.SelectedIndex]).Title = Constants.GenerationTitle();
                }
            }
		}

		#endregion "Update wizard navigation display"

		#region "Internal Initialisation of all display components for this control"

		/// <summary>
		/// Both view sets are added together and overlap in the same area; only their Visible flags
		/// decide which set shows. This Name and Size replace the ones set by the base class's own
		/// InitializeComponent.
		/// </summary>
		private void InitializeComponent()
		{
			this.lblStatusMessage = new System.Windows.Forms.Label();
			this.lblTaskProgress = new System.Windows.Forms.Label();
			this.pbTaskProgress = new System.Windows.Forms.ProgressBar();
			this.pbOverallProgress = new System.Windows.Forms.ProgressBar();
			this.btnBegin = new System.Windows.Forms.Button();
			this.lblGenerationStatus = new System.Windows.Forms.Label();
			this.btnShowExceptions = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// lblStatusMessage
			// 
			this.lblStatusMessage.AutoSize = true;
			this.lblStatusMessage.Location = new System.Drawing.Point(16, 16);
			this.lblStatusMessage.Name = Constants.StatusMessageLabelName();
			this.lblStatusMessage.Size = new System.Drawing.Size(224, 13);
			this.lblStatusMessage.TabIndex = 0;
			this.lblStatusMessage.Text = Constants.StatusMessageLabelText();
			// 
			// lblTaskProgress
			// 
			this.lblTaskProgress.AutoSize = true;
			this.lblTaskProgress.Location = new System.Drawing.Point(16, 40);
			this.lblTaskProgress.Name = Constants.TaskProgressLabelName();
			this.lblTaskProgress.Size = new System.Drawing.Size(0, 13);
			this.lblTaskProgress.TabIndex = 1;
			// 
			// pbTaskProgress
			// 
			this.pbTaskProgress.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			this.pbTaskProgress.Location = new System.Drawing.Point(16, 96);
			this.pbTaskProgress.Name = Constants.TaskProgressBarName();
			this.pbTaskProgress.Size = new System.Drawing.Size(628, 16);
			this.pbTaskProgress.TabIndex = 2;
			// 
			// pbOverallProgress
			// 
			this.pbOverallProgress.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			this.pbOverallProgress.Location = new System.Drawing.Point(16, 144);
			this.pbOverallProgress.Name = Constants.OverallProgressBarName();
			this.pbOverallProgress.Size = new System.Drawing.Size(628, 16);
			this.pbOverallProgress.TabIndex = 3;
			// 
			// btnBegin
			// 
			this.btnBegin.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left;
			this.btnBegin.Location = new System.Drawing.Point(283, 192);
			this.btnBegin.Name = Constants.BeginButtonName();
			this.btnBegin.Size = new System.Drawing.Size(96, 23);
			this.btnBegin.TabIndex = 4;
			this.btnBegin.Text = Constants.BeginButtonText();
			this.btnBegin.UseVisualStyleBackColor = true;
			this.btnBegin.Click += new System.EventHandler(this.btnBegin_Click);
			// 
			// lblGenerationStatus
			// 
			this.lblGenerationStatus.AutoSize = true;
			this.lblGenerationStatus.Location = new System.Drawing.Point(32, 16);
			this.lblGenerationStatus.Name = Constants.GenerationStatusLabelName();
			this.lblGenerationStatus.Size = new System.Drawing.Size(406, 13);
			this.lblGenerationStatus.TabIndex = 5;
			this.lblGenerationStatus.Text = Constants.GenerationStatusLabelText();
			this.lblGenerationStatus.Visible = false;
			// 
			// btnShowExceptions
			// 
			this.btnShowExceptions.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left;
			this.btnShowExceptions.Location = new System.Drawing.Point(283, 104);
			this.btnShowExceptions.Name = Constants.ShowExceptionsButtonName();
			this.btnShowExceptions.Size = new System.Drawing.Size(96, 23);
			this.btnShowExceptions.TabIndex = 6;
			this.btnShowExceptions.Text = Constants.ShowExceptionsButtonText();
			this.btnShowExceptions.UseVisualStyleBackColor = true;
			this.btnShowExceptions.Visible = false;
			this.btnShowExceptions.Click += new System.EventHandler(this.btnShowExceptions_Click);
			// 
			// CATCodeGeneration
			// 
			this.Controls.Add(this.btnShowExceptions);
			this.Controls.Add(this.lblGenerationStatus);
			this.Controls.Add(this.btnBegin);
			this.Controls.Add(this.pbOverallProgress);
			this.Controls.Add(this.pbTaskProgress);
			this.Controls.Add(this.lblTaskProgress);
			this.Controls.Add(this.lblStatusMessage);
			this.Name = Constants.CodeGenerationControlName();
			this.Size = new System.Drawing.Size(663, 231);
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		#endregion "Internal Initialisation of all display components for this control"

		#region Event Handlers for buttons

		/// <summary>
		/// The button becomes visible only after WizardPageEnter finds logged exceptions, so a
		/// click normally means errors are in the log file.
		/// </summary>
		private void btnShowExceptions_Click(object sender, System.EventArgs e)
		{
			if (!InWorkBench)
			{
				// Opens the log file with its shell-associated program.
				ProcessStartInfo psi = new ProcessStartInfo(ExceptionHandler.ExceptionLogger.LogFile);
				psi.WindowStyle = ProcessWindowStyle.Normal;
				Process.Start(psi);
			}
		}

		/// <summary>
		/// While GenerateCode runs, the progress handlers call DoEvents, so this button is still
		/// visible and can be clicked mid-generation to raise the cancel request.
		/// </summary>
		private void btnBegin_Click(object sender, System.EventArgs e)
		{
			// The Begin button only sets the cancel request flag on the root form; it does not
			// start generation.
			if (!InWorkBench)
				RootForm.SetHasRequestedCancel(true);
		}
		#endregion

		#region Generation Status Update Event Handlers (update overall progress and code generation status messages.)
		/// <summary>
		/// Used for both status and phase updates. The percentage is clamped to 0..100 because
		/// ProgressBar.Value throws outside Minimum..Maximum, e.g. 130 -&gt; 100, -5 -&gt; 0.
		/// </summary>
		private void UpdateOverallProgress(string StatusMessage, int ProgressPercentage)
		{
			try
			{
				if (!InWorkBench)
				{
					// The status message goes to lblTaskProgress; lblStatusMessage keeps the fixed
					// text set in InitializeComponent.
					lblTaskProgress.Text = StatusMessage;
					
					if (ProgressPercentage < 0)
						ProgressPercentage = 0;
					if (ProgressPercentage > 100)
						ProgressPercentage = 100;
					
					// The designer leaves the bar's Minimum and Maximum at their defaults of 0 and
					// 100, which is why the clamp above uses those bounds.
					pbOverallProgress.Value = ProgressPercentage;
					// Pumps the message queue so the label and bar repaint while generation runs
					// on the UI thread; this can also process other queued input.
					System.Windows.Forms.Application.DoEvents();
				}
			}
			catch (System.Exception ex)
			{
				ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}

		/// <summary>
		/// Takes no message, so the label keeps the last text set by the status handler.
		/// </summary>
		private void UpdateTaskProgress(int ProgressPercentage)
		{
			try
			{
				if (!InWorkBench)
				{
					if (ProgressPercentage < 0)
						ProgressPercentage = 0;
					if (ProgressPercentage > 100)
						ProgressPercentage = 100;
					
					// Same clamp as the overall bar, e.g. a phase report of 250 fills the task
					// bar, 100.
					pbTaskProgress.Value = ProgressPercentage;
					System.Windows.Forms.Application.DoEvents();					
				}
			}
			catch (System.Exception ex)
			{
				ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}
		#endregion

		#region Generation View Mode Event Handlers
		/// <summary>
		/// Does not call the base method, so beforeshowpage scripted events are never raised for
		/// this page.
		/// </summary>
		public override void WizardPageEnter()
		{
			// In the workbench nothing runs on entry, so generation is never started while
			// designing.
			if (!InWorkBench)
			{
				// All navigation is disabled while generation runs; only Finish is re-enabled
				// afterwards, so Back, Next and Cancel stay off.
				RootForm.Wizard.EnableFinishButton = Crownwood.Magic.Controls.WizardControl.Status.No;
				RootForm.Wizard.EnableCancelButton = Crownwood.Magic.Controls.WizardControl.Status.No;
				RootForm.Wizard.EnableNextButton = Crownwood.Magic.Controls.WizardControl.Status.No;
				RootForm.Wizard.EnableBackButton = Crownwood.Magic.Controls.WizardControl.Status.No;

				// Settings are saved before GenerateCode so the generator reads the current values
				// from the database.
				SaveDatabaseSettings();
				// Returns only when generation ends; until then the page stays in the
				// pre-generation view, so the progress bars and Begin button are what the user
				// sees.
				RootForm.GenerateCode();
			
				// The view switch comes after generation so that the progress controls stay on
				// screen for the whole run.
				UpdateControlDisplay(ViewMode.Generation);

				RootForm.Wizard.EnableFinishButton = Crownwood.Magic.Controls.WizardControl.Status.Yes;

				// When no exceptions were logged, the result label keeps its designer text and the
				// exceptions button stays hidden.
				string strReason = "";
				// Fills strReason and returns true when exceptions were logged; only then is the
				// failure reason shown and the log button offered.
				if (ExceptionHandler.ExceptionLogger.ExceptionsGenerated(ref strReason))
				{
					// The reason replaces the success text; the button is enabled as well as shown
					// so it can be clicked.
					lblGenerationStatus.Text = strReason;
					btnShowExceptions.Enabled = true;
					btnShowExceptions.Visible = true;
				}
			}
		}

        #endregion

        #region Save Database Settings

        private void SaveDatabaseSettings()
        {
            // Throws if the connection parameter is missing or not a DataSet, or the set has no
            // tables; this overload has no try/catch, so the exception reaches WizardPageEnter.
            // Only the first row is used; no rows means nothing is saved.
            System.Data.DataSet dsConnection = (System.Data.DataSet)BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamObject(Constants.DatabaseConnectionParam());
            // The row is handed to the overload below, which catches its own errors; a table with
            // zero rows skips the database write without any message.
            System.Data.DataRow row = null; if (dsConnection.Tables[0].Rows.Count != 0) { row = dsConnection.Tables[0].Rows[0]; SaveDatabaseSettings(row); }
        }

        /// <summary>
        /// Reads each setting from the global parameters with a fallback default and writes them
        /// all in a single settings call; nothing is validated except the lower bound on
        /// where-relationships.
        /// </summary>
        private void SaveDatabaseSettings(System.Data.DataRow row)
        {
            try
            {
                //get profile name
                int intProfileID = 0;
                
                // intProfileID above is never changed, so every save passes 0 with this profile
                // name.
                string strUserProfileName = BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(Constants.UserProfileNameParam());

                // A missing setting falls back to true here, so by default the value sent is 1.
                bool blnSearchAllTables = BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(Constants.SearchAllTablesParam(), true);
                int intSearchAllTables = 0;
                // Stored as 1/0 rather than bool for the settings call.
                if (blnSearchAllTables) { intSearchAllTables = 1; }

                // The clamp is applied after conversion, so a default that converts to 0 also ends
                // up as 2.
                int intMaxWhereRelationships = GetIntFromObject(BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.MaxWhereRelationshipsParam(), Constants.DefaultNumericValue()));
                // Lower bound of 2, e.g. a stored 0 or unparsable value becomes 2.
                if (intMaxWhereRelationships < 2) { intMaxWhereRelationships = 2; }

                string strDeleteRelationship = BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.DeleteRelationshipParam(), Constants.DefaultOptionValue());
                string strDeleteRelationshipText = BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.DeleteRelationshipTextParam(), Constants.DefaultDeleteRelationshipText());

                // Unlike the where-relationship count, this and the other integer settings have no
                // lower bound, so a value that cannot be parsed reaches the settings call as 0.
                int intMaxRelationships = GetIntFromObject(BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.MaxRelationshipsParam(), Constants.DefaultNumericValue()));

                int intMaxProperties = GetIntFromObject(BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.MaxPropertiesParam(), Constants.DefaultMaxProperties()));

                string strManyToManyRelationship = BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.ManyToManyRelationshipParam(), Constants.DefaultOptionValue());
                string strManyToManyRelationshipText = BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.ManyToManyRelationshipTextParam(), Constants.DefaultManyToManyRelationshipText());
                string strManyToManyFilter = BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.ManyToManyFilterParam(), "");

                int intFilterManyToManyBy = GetIntFromObject(BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.FilterManyToManyByParam(), Constants.DefaultNumericValue()));

                string strGeneratedImages = BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.GeneratedImagesParam(), Constants.DefaultOptionValue());
                string strGeneratedImagesText = BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.GeneratedImagesTextParam(), Constants.DefaultOptionText());

                int intMaxFilterImageSize = GetIntFromObject(BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.MaxFilterImageSizeParam(), Constants.DefaultNumericValue()));

                string strRelationshipOption = BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.RelationshipOptionParam(), Constants.DefaultOptionValue());
                string strRelationshipOptionText = BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.RelationshipOptionTextParam(), Constants.DefaultOptionText());
                string strNamingStyle = BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.NamingStyleParam(), Constants.DefaultNamingStyle());
                string strNamingPrefix = BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.NamingPrefixParam(), Constants.DefaultNamingPrefix());
                string strNamingSuffix = BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.NamingSuffixParam(), Constants.DefaultNamingSuffix());

                int intRelationshipDepth = GetIntFromObject(BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.RelationshipDepthParam(), Constants.DefaultNumericValue()));

                string strImageOption = BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.ImageOptionParam(), Constants.DefaultOptionValue());
                string strImageOptionText = BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.ImageOptionTextParam(), Constants.DefaultImageOptionText());
                string strImageFormat = BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.ImageFormatParam(), Constants.DefaultImageFormat());

                int intImageWidth = GetIntFromObject(BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.ImageWidthParam(), Constants.DefaultImageWidth()));
                int intImageHeight = GetIntFromObject(BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.ImageHeightParam(), Constants.DefaultImageHeight()));

                string strGeneratedImageLocation = BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.GeneratedImageLocationParam(), Constants.DefaultGeneratedImageLocation());
                // Always overwritten by one of the two branches below; it follows the
                // relative-location flag, not the location string.
                string strGeneratedImageLocationText = "";
                // Defaults to the relative-location text when the flag is not set.
                if (BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(Constants.UseRelativeImageLocationParam(), true))
                    strGeneratedImageLocationText = Constants.RelativeImageLocationText();
                else
                    strGeneratedImageLocationText = Constants.AbsoluteImageLocationText();

                int intMaxDropImageSize = GetIntFromObject(BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.MaxDropImageSizeParam(), Constants.DefaultMaxDropImageSize()));
                int intMaxDropWidth = GetIntFromObject(BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.MaxDropWidthParam(), Constants.DefaultMaxDropWidth()));
                int intMaxDropHeight = GetIntFromObject(BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.MaxDropHeightParam(), Constants.DefaultMaxDropHeight()));

                int intMaxDropFilenameLength = GetIntFromObject(BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.MaxDropFilenameLengthParam(), Constants.DefaultMaxDropFilenameLength()));

                // Passed as a bool, whereas the search-all-tables flag was converted to 1 or 0.
                bool blnMultipleAssemblies = BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(Constants.MultipleAssembliesParam(), true);

                string strRules = BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.RulesParam(), Constants.DefaultRules());

                // The OleDb connection is opened only for this call and closed by the using block;
                // any failure is logged and generation continues.
                string strConnection = row[Constants.ConnectionStringColumn()].ToString();
                // The connection string comes from the first row's connection-string column; if
                // that column is missing, the indexer throws and the catch below logs it.
                using (System.Data.OleDb.OleDbConnection conn = new System.Data.OleDb.OleDbConnection(strConnection))
                {
                    conn.Open();		
                    // Arguments are positional, and many neighbouring ones share a type, so
                    // swapping two ints or two strings still compiles but stores values in the
                    // wrong settings; keep this order matched to AddOrUpdateCatSettings.
                    PelnoBex.BaseServices.MetaData.MetaDataHelper.AddOrUpdateCatSettings(conn, intProfileID, strUserProfileName,
                        intSearchAllTables, intMaxWhereRelationships, strDeleteRelationship, strDeleteRelationshipText, intMaxRelationships,
                        intMaxProperties, strManyToManyRelationship, strManyToManyRelationshipText, strManyToManyFilter, intFilterManyToManyBy,
                        strGeneratedImages, strGeneratedImagesText, intMaxFilterImageSize, strRelationshipOption, strRelationshipOptionText,
                        strNamingStyle, strNamingPrefix, strNamingSuffix, intRelationshipDepth,
                        strImageOption, strImageOptionText, strImageFormat, intImageWidth, intImageHeight,
                        strGeneratedImageLocation, strGeneratedImageLocationText,
                        intMaxDropImageSize, intMaxDropWidth, intMaxDropHeight, intMaxDropFilenameLength,
                        blnMultipleAssemblies, strRules);
                }
            }
            catch (System.Exception ex)
            {
                BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
            }
        }

        /// <summary>
        /// Null or unparsable input gives 0: null throws on ToString and is caught, "12x" fails
        /// TryParse; "45" -&gt; 45.
        /// </summary>
        private int GetIntFromObject(object value)
        {
            int intValue = 0;
            try
            { int.TryParse(value.ToString(), out intValue); }
            catch
            { intValue = 0; }
            return intValue;
        }

        #endregion

		#endregion "Constructors/Destructors"
    }
}
