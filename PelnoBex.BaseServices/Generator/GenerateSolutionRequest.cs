/*
 * Holds the settings for one solution-generation run: an optional solution to create, two view
 * flags, a collection of per-project requests, and shared lists of referenced assemblies, import
 * namespaces and template directories. The aggregate members walk the project requests, and for
 * StatusChangeCount also their generation items, to report whether any project needs creating and
 * how many items carry a status message. CreateSolution and AddReferences act on the solution
 * object and each project request, so the solution must be assigned first, through the constructor
 * or the soln property.
 */
using System;
using System.Collections;
using PelnoBex.BaseServices.ExceptionHandler;

namespace PelnoBex.BaseServices.Generator
{
    public class GenerateSolutionRequest
    {
    
        private EnvDTE.Solution  m_Soln;
        private bool m_CloseNode;
        private bool m_ShowManifest;
        private bool m_CreateSolution;
        /// <summary>
        /// Both creation fields start as empty strings, so the Length checks in CreateSolution work
        /// until someone assigns null.
        /// </summary>
        private string m_CreateDestination = "";
        private string m_CreateName= string.Empty;  
        public GenerateProjectRequests GenerateProjectItems=new GenerateProjectRequests();
        public ArrayList ReferencedAssemblies=new ArrayList();
        public ArrayList ImportNamespaces = new ArrayList();
        public ArrayList CustomTemplateDirectories = new ArrayList();

        public GenerateSolutionRequest(){}
        public GenerateSolutionRequest(EnvDTE.Solution soln)
        {
            this.soln=soln;
        }

        #region -- Properties --

        public EnvDTE.Solution soln
        {
            get{return m_Soln;}
            set{m_Soln=value;}
        }

        public bool CloseAllNodes
        {
            get{return m_CloseNode;}
            set{m_CloseNode=value;}
        }

        public bool ShowManifest
        {
            get{return m_ShowManifest;}
            set{m_ShowManifest=value;}
        }

        public bool IsCreateSolutionRequired
        {
            get{return m_CreateSolution;}
            set{m_CreateSolution=value;}
        }

        public string CreateDestination
        {
            get{return m_CreateDestination;}
            set{m_CreateDestination=value;}
        }

        public string CreateName
        {
            get{return m_CreateName;}
            set{m_CreateName=value;}
        }

        #endregion
        #region -- Public functions --
        /// <summary>
        /// Returns true if any project in the solution require recreation; Returns false, otherwise.
        /// </summary>
        public bool IsProjectCreateRequired
        {
            get
            {
                // The loop never breaks early, so every request is visited; the result is true if
                // at least one is true, and an empty collection gives false.
                bool blnDirty=false;
                foreach (GenerateProjectRequest objGenerateProjectRequest in GenerateProjectItems)
                {
                    if (objGenerateProjectRequest.IsProjectCreateRequired)
                    {
                        blnDirty = true;
                    }
                }
                return blnDirty;
            }
        }

        /// <summary>
        /// Returns the number of status change count for all tasks in all projects.
        /// </summary>
        public int StatusChangeCount
        {
            get
            {
                int intCount=0;
                try
                {
                    //loop through all project requests
                    foreach (GenerateProjectRequest objProjectRequest in GenerateProjectItems)
                    {
                        //loop through all requested generation items
                        foreach (GenerateRequest request in objProjectRequest.GenerateItems)
                        {
                            string strResult=request.StatusMessage;
                            // Only non-empty messages count. For example, projects with 3 and 2
                            // items, where 1 and 2 of them have messages, give 3.
                            if (strResult.Length > 0)
                            {
                                intCount++;
                            }
                        }
                    }
                }
                catch (Exception exp)
                {
                    // The exception is logged and swallowed, so the caller gets whatever count was
                    // reached before the failure.
                    ExceptionLogger.PublishCATException(exp);
                }
                return intCount;
            }
        }

        public void CreateSolution()
        {
                // Creation happens only when the flag is set and both the destination and the name
                // are non-empty; otherwise the call does nothing. When all three hold, soln must
                // be non-null.
                if (m_CreateSolution 
                    && m_CreateDestination.Length > 0
                    && m_CreateName.Length > 0)
                {
                    soln.Create(m_CreateDestination,m_CreateName);
                }
    
        }

        public void AddReferences(BaseGenerator objBaseGenerator)
        {
            // Each project request adds its own references using the same generator, in collection
            // order.
            foreach (GenerateProjectRequest objProjectRequest in GenerateProjectItems)
            {
                objProjectRequest.AddReferences(objBaseGenerator);
            }
        }
        #endregion
    }

    /// <summary>
    /// The collection can be looked up by list position or by project name, and it keeps its own
    /// solution and project references.
    /// </summary>
    public class GenerateProjectRequests:GenerateCollectionBase
    {
        public GenerateProjectRequests()
        {}

        public GenerateProjectRequests(EnvDTE.Solution soln,EnvDTE.Project proj)
        {
            this.soln=soln;
            this.proj=proj;
        }

        #region ------------- Global Shared Properties -----------
        EnvDTE.Solution  m_Soln;
        public EnvDTE.Solution  soln
        {
            get{return m_Soln;}
            set{m_Soln=value;}
        }

        EnvDTE.Project m_Proj;
        public EnvDTE.Project proj
        {
            get{return m_Proj;}
            set{m_Proj=value;}
        }

        #endregion
        #region ------------- Custom Member Public Properties -----------
        public GenerateProjectRequest this[string ProjectName]
        {
            get
            {
                GenerateProjectRequest item=null;
                // The scan runs to the end, so with duplicate project names the last match wins. A
                // missing name throws IndexOutOfRangeException instead of returning null.
                for (int intindex = 0;intindex < Count;intindex++)
                {
                    GenerateProjectRequest mitem=(GenerateProjectRequest)base[intindex];
                    if (mitem.ProjectName == ProjectName)
                    {
                        item=mitem;
                    }
                }
                if (item==null)
                {
                    throw new IndexOutOfRangeException();
                }
                return item;
            }
        }

        public GenerateProjectRequest this[int Index]
        {
            get
            {
                return (GenerateProjectRequest)base[Index];
            }
        }

        #endregion
    }
}
