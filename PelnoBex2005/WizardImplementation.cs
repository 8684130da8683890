/*
 * Implements a Visual Studio template wizard. The IWizard callbacks forward to private methods,
 * and RunStarted does most of the work. It bumps a registry counter, checks for elevated rights
 * and a license, and picks a wizard type GUID from the run kind. It then fills and validates the
 * template replacement values and copies them into the static ParamCache.GlobalWizardParams, which
 * the rest of the program reads. Each failed check stores ABORT_WIZARD_PARAM as true and returns,
 * and the wizard form is shown only while that flag reads false. The form opens either from
 * RunStarted, after a web.config is found and loaded, or later from ProjectFinishedGenerating.
 */
using System;
using System.Collections.Generic;
using Microsoft.VisualStudio.TemplateWizard;
using EnvDTE;
using System.Windows.Forms;


namespace PelnoBex2005
{
    /// <summary>
    /// Holds one piece of state, the automation object captured in RunStarted; every helper that
    /// touches the solution reads it through the DTE property, so those helpers must run after
    /// RunStarted has assigned it.
    /// </summary>
    class WizardImplementation : IWizard
    {
        /// <summary>
        /// Assigned only in RunStarted by casting the automation object; it stays null until then.
        /// </summary>
        private _DTE applicationObject;

        #region IWizard Members        
        private _DTE DTE
        {
            get { return applicationObject; }
        }

        /// <summary>
        /// The explicit interface members do no work of their own: each passes its arguments
        /// straight to the private method of the same name.
        /// </summary>
        void IWizard.RunStarted(object application, Dictionary<string, string> replacementsDictionary, WizardRunKind runKind, object[] customParams)
        {
            this.RunStarted(application, replacementsDictionary, runKind, customParams);
        }

        void IWizard.ProjectFinishedGenerating(Project project)
        {
            this.ProjectFinishedGenerating(project);
        }

        void IWizard.RunFinished()
        {
            this.RunFinished();
        }

        // This method is called before opening any item that
        // has the OpenInEditor attribute.
        void IWizard.BeforeOpeningFile(ProjectItem projectItem)
        {
            this.BeforeOpeningFile(projectItem);
        }

        // This method is only called for item templates,
        // not for project templates.
        void IWizard.ProjectItemFinishedGenerating(ProjectItem projectItem)
        {
        }

        // This method is only called for item templates,
        // not for project templates.
        bool IWizard.ShouldAddProjectItem(string filePath)
        {
            // The private ShouldAddProjectItem returns true unconditionally, so the template
            // engine is told to add every project item.
            return this.ShouldAddProjectItem(filePath);
        }
        #endregion
    


        /// <summary>
        /// Order matters here: registry counter, parameter cache setup, rights and license checks,
        /// wizard type, replacement values, then the start-style branch that may show the form. Any
        /// early return leaves the abort flag true for ProjectFinishedGenerating to see.
        /// </summary>
        private void RunStarted(object automationObject, Dictionary<string, string> replacementsDictionary, WizardRunKind runKind, object[] customParams)
        {
            // Any exception escaping the steps below is caught at the end of this method and shown
            // as its full text in a message box, so Visual Studio itself never receives it.
            try
            {
                    //Build the internal version1 replacement dictionary items
                if (replacementsDictionary.ContainsKey(Properties.Resources.NamespaceValueParam2Key) && !replacementsDictionary.ContainsKey(Properties.Resources.NamespaceValueParamKey))
                {
                    // Copies the value under NamespaceValueParam2Key to NamespaceValueParamKey
                    // only when the second key is missing, so a value the template already
                    // supplies is never overwritten and Add cannot throw on a duplicate key.
                    replacementsDictionary.Add(Properties.Resources.NamespaceValueParamKey, replacementsDictionary[Properties.Resources.NamespaceValueParam2Key]);
                }

                
                // Any failure while reading or writing the counter is swallowed, so a registry
                // problem never stops the wizard.
                try
                {
                    long liLocationID = 0;
                    string sLocationID = PelnoBex.BaseServices.RegistryHelper.RegistryAccessor.GetLocalMachineStringValueWithDefault(Properties.Resources.LOCATION_VALUE_NAME, Properties.Resources.LOCATION_VALUE_DEF);
                    // TryParse leaves 0 when the stored text is not a number, so after the
                    // increment an unreadable value is rewritten as 1. A stored 41 becomes 42.
                    long.TryParse(sLocationID, out liLocationID);
                    liLocationID++;

                    PelnoBex.BaseServices.RegistryHelper.RegistryAccessor.SetRegistryValue(Properties.Resources.LOCATION_VALUE_NAME, liLocationID.ToString());
                }
                catch
                {
                }

                
                // Created before any check runs but only queried after the form has been shown in
                // the web.config branch below.
                PelnoBex.BaseServices.Security.VersionChecker oChecker = new PelnoBex.BaseServices.Security.VersionChecker();

                this.applicationObject = (EnvDTE._DTE)automationObject;
               
               
                
                //==========================================
                //Init params (cached at this point) 
                //==========================================
                
                PelnoBex.BaseServices.Parameters.ParamCache.InitCache();
                // Must follow InitCache, since the cache is set up there and the DTE stored here
                // is read back later for the Visual Studio version.
                PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.ApplicationObject = DTE;

                //
                //Check for Administrator rights, if not -> display warning!
                //
                if (!IsEscalated())
                {
                    // Without elevated rights the run stops here. The abort flag set next is what
                    // makes ProjectFinishedGenerating skip the form.
                    MessageBox.Show(Properties.Resources.IDS_NO_SECURITY, Properties.Resources.SHORT_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(Properties.Resources.ABORT_WIZARD_PARAM, true);
                    return;
                }
                

                //
                //Run wizard user license check... continue with form/silent launch only for licensed/tryout versions
                //
                {
                    // CheckLicense returns false when the user declines or fails registration; the
                    // wizard is aborted the same way as for missing rights.
                    if (!CheckLicense())
                    {
                        PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(Properties.Resources.ABORT_WIZARD_PARAM, true);
                        return;
                    }
                }


                //Set wizard type GUID
                if (runKind == WizardRunKind.AsNewItem)
                {
                    // AsNewItem runs default to the incremental GUID and switch to the
                    // item-template GUID only when the replacements carry
                    // IS_THIS_GUID_SPECIFIED_PARAM; the key's presence alone decides, and its
                    // value is not read.
                    PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.WizardTypeGUID = Properties.Resources.WIZARD_GUID_INCREMENTAL;
                    if (replacementsDictionary.ContainsKey(Properties.Resources.IS_THIS_GUID_SPECIFIED_PARAM))
                    {
                        PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.WizardTypeGUID = Properties.Resources.WIZARD_GUID_FOR_ITEM_TEMPLATES;
                    }
                }

                // New-project runs always use the item-template GUID; multi-project runs below use
                // the incremental one. Other run kinds leave the GUID as the cache already holds
                // it.
                if (runKind == WizardRunKind.AsNewProject)
                {
                    PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.WizardTypeGUID = Properties.Resources.WIZARD_GUID_FOR_ITEM_TEMPLATES;
                }

                if (runKind == WizardRunKind.AsMultiProject)
                {
                    PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.WizardTypeGUID = Properties.Resources.WIZARD_GUID_INCREMENTAL;
                }


                // WizardType is read back after WizardTypeGUID has been set, and the branches
                // below depend on it. This branch uses the old start style and takes all of its
                // values straight from the replacement dictionary.
                if (PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.WizardType == PelnoBex.BaseServices.Parameters.WizardParams.vsWizardType.CONTENT_GENERATION)
                {
                    PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(Properties.Resources.DO_FOLLOW_OLD_STYLE_OF_STARTING_LP,Properties.Resources.ALLOW_TRUE);

                    // These indexers throw KeyNotFoundException when the template lacks a key; the
                    // outer catch then shows the exception and no later step in this method runs.
                    PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.ProjectName = replacementsDictionary[Properties.Resources.PROJECT_PARAM_KEY];
                    PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.LocalDirectory = replacementsDictionary[Properties.Resources.PROJECT_OPEN_FOLDER_PARAM_KEY];
                    PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.InstallationDirectory = replacementsDictionary[Properties.Resources.PROJECT_INSTALL_FOLDER_PARAM_KEY];
                    // IsExclusive is a case-insensitive comparison with TRUE_KEY, reused here for
                    // the silent flag as well.
                    PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FExclusive = IsExclusive(replacementsDictionary[Properties.Resources.IS_THIS_WIZARD_EXCLUSIVE_KEY]);
                    PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.SolutionName = replacementsDictionary[Properties.Resources.PROJECT_PARAM_KEY];
                    PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.Namespace = replacementsDictionary[Properties.Resources.NamespaceValueParam2Key];
                    PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.Silent = IsExclusive(replacementsDictionary[Properties.Resources.WIZARD_SILENT_FLAG_PARAM]);

                    // A local directory containing ENDS1_PARAM cannot be used with this start
                    // style, so the run is aborted.
                    if (PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.LocalDirectory.IndexOf(Properties.Resources.ENDS1_PARAM) != -1)
                    {
                        MessageBox.Show(Properties.Resources.OLD_STYLE_WITH_NEW_STYLE,
                            Properties.Resources.SHORT_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Hand);
                        PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(Properties.Resources.ABORT_WIZARD_PARAM, true);
                        return;
                    }

                    // When the local directory contains ENDS2_PARAM, the project name must not
                    // contain ENDS3_PARAM, the directory must contain it, and the directory with
                    // every ENDS3_PARAM removed must equal the project name, ignoring case.
                    // Failing any of these aborts with its own message.
                    if (PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.LocalDirectory.IndexOf(Properties.Resources.ENDS2_PARAM) != -1)
                    {
                        if (PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.ProjectName.IndexOf(Properties.Resources.ENDS3_PARAM) != -1)
                        {
                            MessageBox.Show(Properties.Resources.BAD_SOLUTION_NAME, Properties.Resources.SHORT_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Hand);
                            PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(Properties.Resources.ABORT_WIZARD_PARAM, true);
                            return;
                        }
                        if (PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.LocalDirectory.IndexOf(Properties.Resources.ENDS3_PARAM) == -1)
                        {
                            MessageBox.Show(Properties.Resources.OLD_STYLE_SOL_FOLD_MISMATCH, Properties.Resources.SHORT_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Hand);
                            PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(Properties.Resources.ABORT_WIZARD_PARAM, true);
                            return;
                        }

                        if (PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.LocalDirectory.IndexOf(Properties.Resources.ENDS3_PARAM) != -1)
                        {
                            // Replace removes every occurrence, not only a trailing one, before
                            // the comparison with the project name.
                            string sLocalFolder = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.LocalDirectory.Replace(Properties.Resources.ENDS3_PARAM, "");
                            if (sLocalFolder.ToUpper() != PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.ProjectName.ToUpper())
                            {
                                MessageBox.Show(Properties.Resources.OLD_STYLE_SOL_FOLD_MISMATCH2, Properties.Resources.SHORT_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Hand);
                                PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(Properties.Resources.ABORT_WIZARD_PARAM, true);
                                return;
                            }

                        }
                    } //Ends Backwards-compatible SOL-FOLD-MISMATCH w/ Subfolder fix

                    //Backwards compatible location to support low privileges Visual studio
                    string sAltWebBuildLocation = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(Properties.Resources.KEY_FOR_ALTERNATE_WEB_BUILD_LOCATION);
                    // Only filled when no value is cached yet, so a value already present is kept.
                    // The fallback is the project folder replacement with every ENDS4_PARAM
                    // removed, upper-cased.
                    if (sAltWebBuildLocation == "")
                    {
                        sAltWebBuildLocation = replacementsDictionary[Properties.Resources.PROJECTFOLDER_REPLACEMENT_PARAM];
                        sAltWebBuildLocation = sAltWebBuildLocation.Replace(Properties.Resources.ENDS4_PARAM, "").ToUpper();
                        PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(Properties.Resources.KEY_FOR_ALTERNATE_WEB_BUILD_LOCATION, sAltWebBuildLocation);
                    }
                }
                // Template runs fill any missing replacement values with defaults and then copy
                // them into the cache. Item templates get the new start style (ALLOW_FALSE) and
                // project templates the old one (ALLOW_TRUE).
                if (PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.WizardType == PelnoBex.BaseServices.Parameters.WizardParams.vsWizardType.ITEM_TEMPLATE
                || PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.WizardType == PelnoBex.BaseServices.Parameters.WizardParams.vsWizardType.PROJECT_TEMPLATE)
                {

                    if (PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.WizardType == PelnoBex.BaseServices.Parameters.WizardParams.vsWizardType.ITEM_TEMPLATE)
                    {
                        PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(Properties.Resources.DO_FOLLOW_OLD_STYLE_OF_STARTING_LP, Properties.Resources.ALLOW_FALSE);
                    }
                    if (PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.WizardType == PelnoBex.BaseServices.Parameters.WizardParams.vsWizardType.PROJECT_TEMPLATE)
                    {
                        PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(Properties.Resources.DO_FOLLOW_OLD_STYLE_OF_STARTING_LP, Properties.Resources.ALLOW_TRUE);
                    }

                    // Each default is added only when its key is absent, so values supplied by the
                    // template win. The defaults must be in place before the indexer reads below,
                    // which would otherwise throw.
                    if (!replacementsDictionary.ContainsKey(Properties.Resources.PROJECT_PARAM_KEY))
                        replacementsDictionary.Add(Properties.Resources.PROJECT_PARAM_KEY, AutogenerateProjectName());

                    if (!replacementsDictionary.ContainsKey(Properties.Resources.PROJECT_OPEN_FOLDER_PARAM_KEY))
                        replacementsDictionary.Add(Properties.Resources.PROJECT_OPEN_FOLDER_PARAM_KEY, RetrieveDestinationDirectory());

                    if (!replacementsDictionary.ContainsKey(Properties.Resources.PROJECT_INSTALL_FOLDER_PARAM_KEY))
                        replacementsDictionary.Add(Properties.Resources.PROJECT_INSTALL_FOLDER_PARAM_KEY, RetrieveProjectDirectoryFromSolution(((_DTE)DTE.Application).FullName));

                    if (!replacementsDictionary.ContainsKey(Properties.Resources.WIZARD_SILENT_FLAG_PARAM))
                        replacementsDictionary.Add(Properties.Resources.WIZARD_SILENT_FLAG_PARAM, Properties.Resources.WIZARD_SILENT_FLAG_VALUE);

                    if (!replacementsDictionary.ContainsKey(Properties.Resources.NamespaceValueParam2Key))
                        replacementsDictionary.Add(Properties.Resources.NamespaceValueParam2Key, PelnoBex.BaseServices.TextManipulation.TextManipulator.SafeName(AutogenerateProjectName()));
                    
                    PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.ProjectName = replacementsDictionary[Properties.Resources.PROJECT_PARAM_KEY];
                    PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.LocalDirectory = replacementsDictionary[Properties.Resources.PROJECT_OPEN_FOLDER_PARAM_KEY];
                    PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.InstallationDirectory = replacementsDictionary[Properties.Resources.PROJECT_INSTALL_FOLDER_PARAM_KEY];
                    PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.Silent = IsExclusive(replacementsDictionary[Properties.Resources.WIZARD_SILENT_FLAG_PARAM]);
                    PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.Namespace = replacementsDictionary[Properties.Resources.NamespaceValueParam2Key];
                    

                }//End If Build time replacements param

                // Reaching this point means no check aborted, so the flag is cleared before the
                // later steps read it.
                PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(Properties.Resources.ABORT_WIZARD_PARAM, false);

                

                foreach (KeyValuePair<string, string> replacement in replacementsDictionary)
                {
                    // Every replacement entry is copied into the cache with each occurrence of
                    // REPLACEMENT_SUFFIX removed from its key, so later code can look values up by
                    // bare name.
                    PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(replacement.Key.Replace(Properties.Resources.REPLACEMENT_SUFFIX, ""), replacement.Value);
                }

                // Loads extra parameters from a registry subkey after the replacements, so these
                // steps run in this order.
                PelnoBex.BaseServices.RegistryHelper.RegistryAccessor.LoadRegistrySubKeyToWizardParams();

                {
                    // Records the running Visual Studio version from the stored automation object
                    // next to the fixed template version.
                    string sVSVersion = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.ApplicationObject.Version;
                    PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(Properties.Resources.VS_VERSION_PARAM, sVSVersion);
                    PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(Properties.Resources.TEMPLATE_VERSION_PARAM, Properties.Resources.TEMPLATE_VERSION_VALUE);

                    {
                        // FORCE_PARAM defaults to false when absent. It decides below whether the
                        // web.config lookup is skipped.
                        bool bForceLoadLP = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(Properties.Resources.FORCE_PARAM, false);

                        // Starts empty and is set again to the web.config path once one is found.
                        PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(Properties.Resources.CHOSEN_VERSION_PARAM, string.Empty);
                            
                        {
                            // New start style without force: find the solution's web.config, load
                            // parameters from it, then show the form. Old-style runs skip both
                            // branches and leave the form to ProjectFinishedGenerating.
                            if ((PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(Properties.Resources.DO_FOLLOW_OLD_STYLE_OF_STARTING_LP) == Properties.Resources.ALLOW_FALSE) && !bForceLoadLP)
                            {
                                string csFolder = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.LocalDirectory;
                                string webBuildFolderCh = string.Empty;
                                string csName = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.ProjectName;


                                // Matches only when the lowercased local directory starts with
                                // ENDS2_PARAM; that case is redirected to a folder named after the
                                // project under the IIS root.
                                int checkEnd = csFolder.ToLower().IndexOf(Properties.Resources.ENDS2_PARAM);
                                
                                if (checkEnd == 0)
                                {
                                    csFolder = System.IO.Path.Combine(PelnoBex.BaseServices.Generator.BaseGenerator.IISRootDir(), csName);
                                }

                                // webBuildFolderCh becomes the parent of the chosen folder, or the
                                // folder itself when no PATH_SEPARATOR is present. For a folder
                                // Root/Site the two candidates become Root/Site plus BUILD_FOLDER
                                // and Root plus BUILD_FOLDER.
                                int lastIdxOfChSlash = csFolder.LastIndexOf(Properties.Resources.PATH_SEPARATOR);
                                if (lastIdxOfChSlash != -1)
                                {
                                    webBuildFolderCh = csFolder.Substring(0, lastIdxOfChSlash);
                                }
                                else
                                {
                                    webBuildFolderCh = csFolder;
                                }

                                csFolder = System.IO.Path.Combine(csFolder, Properties.Resources.BUILD_FOLDER);
                                webBuildFolderCh = System.IO.Path.Combine(webBuildFolderCh, Properties.Resources.BUILD_FOLDER);

                                string loadPathForWebConfigCh = System.IO.Path.Combine(csFolder, Properties.Resources.LP_PELNOBEX_WEB_CONFIG_FILE);

                                bool bFoundInCh = true;

                                // The project's own build folder is tried first and the parent's
                                // second; the first match wins.
                                if (!System.IO.File.Exists(loadPathForWebConfigCh))
                                {
                                    loadPathForWebConfigCh = System.IO.Path.Combine(webBuildFolderCh, Properties.Resources.LP_PELNOBEX_WEB_CONFIG_FILE);
                                    if (!System.IO.File.Exists(loadPathForWebConfigCh))
                                    {
                                        bFoundInCh = false;
                                    }
                                }

                                if (!bFoundInCh)
                                {
                                    // Neither candidate exists, so the run is aborted. No form is
                                    // shown here, and the abort flag stops
                                    // ProjectFinishedGenerating from showing one.
                                    System.Windows.Forms.MessageBox.Show(PelnoBex2005.Properties.Resources.LP_SOLUTION_NOT_FOUND);
                                    PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(Properties.Resources.ABORT_WIZARD_PARAM, true);
                                    return;
                                }

                                // Save the full web.config path as an Custom Parameter.
                                PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(Properties.Resources.CHOSEN_VERSION_PARAM, loadPathForWebConfigCh);

                                // Parameters loaded from the file can include the abort flag, so
                                // it is checked again before the form is shown.
                                PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.DeserializeParameters(loadPathForWebConfigCh);

                                try
                                {
                                    if (!PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(Properties.Resources.ABORT_WIZARD_PARAM, false))
                                    {
                                        PelnoBex.SchemaHandler.SchemaHandlerADO.Orchestrator oLoader = new PelnoBex.SchemaHandler.SchemaHandlerADO.Orchestrator();
                                        oLoader.DisplayWizardForm();
                                    }
                                }
                                catch (Exception exLoadingForm)
                                {
                                    // A failure while showing the form is logged rather than
                                    // shown, and the method goes on to the version check.
                                    PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(exLoadingForm);
                                }

                                string sNotifyVersion = oChecker.NewVersionAvailable();
                                // An empty string means no newer version, so the notice appears
                                // only for non-empty text.
                                if (sNotifyVersion.Length > 0)
                                {
                                    MessageBox.Show(sNotifyVersion, Properties.Resources.SHORT_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Information);
                                }

                            }
                            else if(PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(Properties.Resources.DO_FOLLOW_OLD_STYLE_OF_STARTING_LP) == Properties.Resources.ALLOW_FALSE)
                            {
                                // Forced new-style runs show the form at once, without looking for
                                // or loading a web.config.
                                if (bForceLoadLP)
                                {
                                    try
                                    {
                                        if (!PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(Properties.Resources.ABORT_WIZARD_PARAM, false))
                                        {
                                            PelnoBex.SchemaHandler.SchemaHandlerADO.Orchestrator oLPLoader = new PelnoBex.SchemaHandler.SchemaHandlerADO.Orchestrator();
                                            oLPLoader.DisplayWizardForm();
                                        }
                                    }
                                    catch (Exception exLoadingForm)
                                    {
                                        PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(exLoadingForm);
                                    }
                                }
                            }
                        }
                    }
                } //Load solution and show form
            }
            catch (Exception ex)
            {
                // Shows the full exception text, stack trace included, as a plain message box.
                MessageBox.Show(ex.ToString());
            }
        }

        /// <summary>
        /// Called after the project is generated. It shows the wizard form unless RunStarted stored
        /// the abort flag as true, and then bumps a second registry counter.
        /// </summary>
        private void ProjectFinishedGenerating(Project project)
        {
            // Runs before the try block, so an exception from it is not logged here.
            CheckSolutionAssemblies();
             
            try
            {
                // A missing abort flag counts as false, so the form is shown unless an abort was
                // recorded.
                if (!PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(Properties.Resources.ABORT_WIZARD_PARAM, false))
                {
                    PelnoBex.SchemaHandler.SchemaHandlerADO.Orchestrator oLastLoader = new PelnoBex.SchemaHandler.SchemaHandlerADO.Orchestrator();
                    oLastLoader.DisplayWizardForm();

                    // REGISTRY LOCATION CONSOLIDATION: record anonymously
                    try
                    {
                        long liLocationID = 0;
                        // Same read, parse, increment and write as the first counter, but under
                        // LOCATION_VALUE_NAME2. It is reached only after the form has been shown,
                        // and its own failures are swallowed.
                        string sLocationID = PelnoBex.BaseServices.RegistryHelper.RegistryAccessor.GetLocalMachineStringValueWithDefault(Properties.Resources.LOCATION_VALUE_NAME2, Properties.Resources.LOCATION_VALUE_DEF);
                        long.TryParse(sLocationID, out liLocationID);
                        liLocationID++;

                        PelnoBex.BaseServices.RegistryHelper.RegistryAccessor.SetRegistryValue(Properties.Resources.LOCATION_VALUE_NAME2, liLocationID.ToString());
                    }
                    catch
                    {
                    }

                }
            }
            catch (Exception ex)
            {
                // Any failure while showing the form is logged and not rethrown.
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
            }
        }

        private void RunFinished()
        {
        }

        private void BeforeOpeningFile(ProjectItem projectItem)
        {
        }



        private void XXXProjectItemFinishedGenerating(ProjectItem projectItem)
        {
        }    

        private bool ShouldAddProjectItem(string filePath)
        {
            return true;
        }

        

        #region Customer Content Managemnet for Control
        /// <summary>
        /// Returns false only when the user must register and the registration attempt fails; true
        /// otherwise.
        /// </summary>
        private bool CheckLicense()
        {
            bool bRetValue = true;



            bool bNeedValidRegistration = CheckProductRegistration();
            // Short-circuit matters: the runtime mode is read only when product registration
            // returned true. Registration is demanded when that check fails or the mode differs
            // from RUNTIME_MODE_LICENSED_RN.
            if (!bNeedValidRegistration || CheckForRuntimeMode() != Properties.Resources.RUNTIME_MODE_LICENSED_RN)
            {
                // A valid registration ticket means no prompt is shown and the result stays true.
                if (!HasLicense())
                {
                    // Shows the registration screen and returns its text result, which the checks
                    // below compare.
                    string sRegistrationStream = RetrieveRegistrationStream();

                        // A case-insensitive match with CAT7_REGISTRATION_INSTALL_FOLDER fails the
                        // check at once, with no message shown here.
                        if (sRegistrationStream.ToLower() == Properties.Resources.CAT7_REGISTRATION_INSTALL_FOLDER)
                        {
                            bRetValue = false;
                            return bRetValue;
                        }

                    string sModRN = CheckForRuntimeMode();
                    // Text containing the ticket-start marker is treated as an error: it is shown
                    // after a fixed prefix and the check fails. Any other text leaves the result
                    // true.
                    if (sRegistrationStream.IndexOf(Properties.Resources.CAT7_REGISTRATION_TICKET_START) != -1)
                    {
                        string sMessage = Properties.Resources.CAT7_REGISTRATION_TICKET_START_E + sRegistrationStream;
                        MessageBox.Show(sMessage, Properties.Resources.CAT7_REGISTRATION_TICKET_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Error);

                        bRetValue = false;
                    }
                }
            }

            return bRetValue;
        }

        private bool HasLicense()
        {
            return PelnoBex.BaseServices.Security.SecurityHelper.HasValidRegistrationTicket();
        }

        

        private string RetrieveRegistrationStream()
        {
            return PelnoBex.BaseServices.Security.SecurityHelper.DisplayRegistrationScreen();
        }

        private bool HasRegistryKey()
        {
            // Reads the stored key with INSTR_VALUE as the default and asks SecurityHelper whether
            // it is valid.
            string sValue = PelnoBex.BaseServices.RegistryHelper.RegistryAccessor.GetLocalMachineStringValueWithDefault(Properties.Resources.VALUE_NAME, Properties.Resources.INSTR_VALUE);
            return PelnoBex.BaseServices.Security.SecurityHelper.HasValidRegistrationKey(sValue);
        }

        private bool CheckProductRegistration()
        {
            return PelnoBex.BaseServices.Security.SecurityHelper.CheckProductRegistration();
        }

        private string CheckForRuntimeMode()
        {
            // The mode is cleared before each read, so every call gets the current value rather
            // than an earlier result.
            PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.ClearRuntimeMode();
            return PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.RuntimeMode; 
        }
     

        private bool IsEscalated()
        {
            return PelnoBex.BaseServices.Parameters.ParamCache.IsEscalated();
        }


        private string RetrieveInstallationDirectoryOfVS()
        {
            return PelnoBex.BaseServices.Security.SecurityHelper.RegisterProduct();
        }

        #endregion
        
        
        #region Internals

        private string AutogenerateProjectName()
        {
            // Reads the solution property named by PROPERTY_KEY_COMPOSITION as text; this needs
            // the DTE captured in RunStarted.
            EnvDTE80.Solution2 sol = (EnvDTE80.Solution2)DTE.Solution;

            EnvDTE.Property sprop = sol.Properties.Item(Properties.Resources.PROPERTY_KEY_COMPOSITION);

            string sFileName = sprop.Value.ToString();
            // Cuts at the first VSTEMPLATE_EXTENSION occurrence, dropping it and everything after
            // it; a value without the extension is returned unchanged.
            int idxVsxTmp = sFileName.IndexOf(Properties.Resources.VSTEMPLATE_EXTENSION);
            if (idxVsxTmp != -1)
            {
                sFileName = sFileName.Substring(0, idxVsxTmp);
            }


            return sFileName;
        }

        private void CheckSolutionAssemblies()
        {
            EnvDTE80.Solution2 sol = (EnvDTE80.Solution2)DTE.Solution;

            // Walks each top-level project of the solution and compares each of its extender names
            // with RESOLVER_EXT_NAME; a null extender list is skipped.
            foreach (EnvDTE.Project proj in sol.Projects)
            {
                string NamePROJ = proj.Name;
                string[] sExtenderNames = (string[])proj.ExtenderNames;

                if (sExtenderNames != null)
                {
                    foreach (string sTMPExt in sExtenderNames)
                    {
                        if (sTMPExt == Properties.Resources.RESOLVER_EXT_NAME)
                        {
                        }
                    }
                }
                

            }

        }


        private string RetrieveDestinationDirectory()
        {

            // Returns the folder of the solution's first project, by stripping the file name from
            // that project's full path.
            return RetrieveProjectDirectoryFromSolution(RetrieveDestinationFullpath());
        }

        private string RetrieveDestinationFullpath()
        {
            EnvDTE80.Solution2 sol = (EnvDTE80.Solution2)DTE.Solution;

            // DTE collections are 1-based, so Item(1) is the first project in the solution.
            EnvDTE.Project newProj = sol.Projects.Item(1);

            return newProj.FullName;
        }

        /// <summary>
        /// Despite its name, it accepts any full path and strips everything from the last
        /// PATH_SEPARATOR on, so a path ending in Dir, separator, File.proj yields Dir's path. With
        /// no separator the input is returned unchanged.
        /// </summary>
        private string RetrieveProjectDirectoryFromSolution(string solutionFullName)
        {
            string strResult = solutionFullName;

            int iLastIdx = strResult.LastIndexOf(Properties.Resources.PATH_SEPARATOR);
            if (iLastIdx != -1)
            {
                strResult = strResult.Substring(0, iLastIdx);
            }
            return strResult;
        }


        private bool IsExclusive(string sVal)
        {
            bool bRetExclValue = false;
            // Upper-casing makes the comparison case-insensitive; any other value, including an
            // empty one, gives false.
            if (sVal.ToUpper() == Properties.Resources.TRUE_KEY)
            {
                bRetExclValue = true;
            }
            return bRetExclValue;
        }

        #endregion

        /// <summary>
        /// Does nothing; all state is set up in RunStarted.
        /// </summary>
        public WizardImplementation()
        {            
        }


    }
}
