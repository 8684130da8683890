/*
 * Holds the settings for generating one project in a Visual Studio solution through the EnvDTE
 * automation model: the project handle and name, the values used to create the project, template
 * group names, and the project and DLL references to attach. CreateProject runs only when
 * IsProjectCreateRequired is true. It asks the supplied BaseGenerator to add a project to the
 * wizard's solution and stores the returned project. AddReferences then attaches every reference
 * to that stored project. Call CreateProject first when a project is being created, or references
 * go to whatever project was set before. Both methods read the solution from
 * ParamCache.GlobalWizardParams.
 */
using System;
using System.Collections;
using EnvDTE;
using PelnoBex.BaseServices.Parameters;

namespace PelnoBex.BaseServices.Generator
{
    /// <summary>
    /// Generate Project
    /// </summary>
    public class GenerateProjectRequest
    {
        /// <summary>
        /// Target of AddReferences; CreateProject overwrites it when creation is required,
        /// discarding any project given to the constructor or the proj setter.
        /// </summary>
        private EnvDTE.Project _prj;
        private string _prjName = "";
        /// <summary>
        /// Defaults to false, so CreateProject does nothing unless this is set.
        /// </summary>
        private bool _isProjectCreateRequired;
        private bool _isPrimaryProject = false;
        /// <summary>
        /// Template path, full path and node name are passed to AddMainProject in CreateProject;
        /// the file name and parent project name are only stored and exposed here.
        /// </summary>
        private string _CreateTemplatePath = "";
        private string _CreateFullPath = "";
        private string _CreateProjectNodeName = "";
        private string _CreateProjectFileName = "";
        private string _ParentProjectName = "";
        /// <summary>
        /// Generate Requests
        /// </summary>
        public GenerateRequests GenerateItems = new GenerateRequests();
        /// <summary>
        /// Template Groups
        /// </summary>
        public ArrayList TemplateGroups = new ArrayList();
        /// <summary>
        /// Project Reference
        /// </summary>
        public ArrayList ProjectReferences = new ArrayList();
        /// <summary>
        /// Reference DLL
        /// </summary>
        public ArrayList ProjectReferenceDLLs = new ArrayList();
        /// <summary>
        /// Constructor
        /// </summary>

        public GenerateProjectRequest()
        {
        }
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="proj"></param>
        /// <param name="ProjectName"></param>
        public GenerateProjectRequest(EnvDTE.Project proj,string ProjectName)
        {
            // Keeps the existing project and its name; IsProjectCreateRequired stays false, so
            // CreateProject leaves this project in place.
            _prj = proj;
            _prjName = ProjectName;
        }
        /// <summary>
        /// proj
        /// </summary>
        public EnvDTE.Project proj 
        {
             get 
            {
                 return _prj;
            }
            set 
            {
                _prj = value;
            }
        }
        /// <summary>
        /// Gets and Sets Project Name
        /// </summary>
        public string ProjectName
        {
            get
            {
                return _prjName;
            }
            set
            {
                _prjName = value;
            }
        }
        /// <summary>
        /// Creates Templates
        /// </summary>
        public string CreateTemplatePath 
        { 
            get 
            {
                return _CreateTemplatePath;
            }
            set 
            {
                _CreateTemplatePath = value;
            }
        }
        /// <summary>
        /// Full Path
        /// </summary>
        public string CreateFullPath
        {
            get
            {
                return _CreateFullPath;
            }
            set
            {
                _CreateFullPath = value;
            }
        }
        /// <summary>
        /// Project Node Name
        /// </summary>
        public string CreateProjectNodeName 
        {
            get
            {
                return _CreateProjectNodeName;
            }
            set
            {
                _CreateProjectNodeName = value;
            }
        }
        /// <summary>
        /// File Name
        /// </summary>
        public string CreateProjectFileName 
        { 
            get
            {
                return _CreateProjectFileName;
                
            }
            set 
            {
                _CreateProjectFileName = value;
            }
        }
        /// <summary>
        /// Parent Project Name
        /// </summary>
        public string ParentProjectName 
        {
            get 
            {
                return _ParentProjectName;
            }
            set 
            {
                _ParentProjectName = value;
            }
          }
        /// <summary>
        /// Is Project Creation required
        /// </summary>
        public bool IsProjectCreateRequired
        {
            get
            {
                return _isProjectCreateRequired;
            }
            set
            {
                _isProjectCreateRequired = value;
            }
        }
        /// <summary>
        /// Checks if its a primary project
        /// </summary>
        public bool IsPrimaryProject
        {
            get
            {
                return _isPrimaryProject;
            }
            set
            {
                _isPrimaryProject = value;
            }
        }

        /// <summary>
        /// Searches for Template Group
        /// </summary>
        /// <param name="TemplateGroupName"></param>
        /// <returns></returns>
        public bool ContainsTemplateGroup(string TemplateGroupName)
        {
            // Case-insensitive match by lowercasing both sides, so "Data" matches "data". A null
            // or empty TemplateGroups returns false. Each element is cast to string, so a
            // non-string entry throws InvalidCastException. A null TemplateGroupName throws when
            // the list has entries.
            bool bFound = false;
            if (this.TemplateGroups != null)
            {
                if (this.TemplateGroups.Count != 0)
                {
                    // The loop keeps scanning after a match; the result is the same either way.
                    foreach (string TemplateGrp in TemplateGroups)
                    {
                        if (TemplateGrp.ToLower() == TemplateGroupName.ToLower())
                        {
                            bFound = true;
                        }
                    }
                }
            }
            return bFound;
        }
        /// <summary>
        /// Project Creation.
        /// </summary>
        /// <param name="objBaseGenerator"></param>
        public void CreateProject(BaseGenerator objBaseGenerator)
        {
            // When creation is not required, _prj stays as it was set.
            if (_isProjectCreateRequired == true)
            {
                EnvDTE.Solution sln = ParamCache.GlobalWizardParams.ApplicationObject.Solution;
                // The generator's return value replaces _prj, so AddReferences afterwards targets
                // the new project.
                _prj = objBaseGenerator.AddMainProject(sln,
                                                      _CreateTemplatePath,
                                                      _CreateFullPath,
                                                      _CreateProjectNodeName);
            }
        }

        /// <summary>
        /// Add References
        /// </summary>
        /// <param name="objBaseGenerator"></param>
        public void AddReferences(BaseGenerator objBaseGenerator)
        {
            //Add Project References
            EnvDTE.Solution sln = ParamCache.GlobalWizardParams.ApplicationObject.Solution;
            // Project references are added before DLL references, each string passed unchanged to
            // the generator; empty lists add nothing, and _prj is passed as it stands, even if it
            // was never set.
            foreach (string strReference in ProjectReferences)
            {
                objBaseGenerator.AddProjectReference(sln, _prj, strReference);
            }

            //Add DLL References
            foreach (string strReference in ProjectReferenceDLLs)
            {
                objBaseGenerator.AddProjectReferenceDLL(sln, _prj, strReference);
            }
        }
    }
}
