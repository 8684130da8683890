// Stand-in for Visual Studio's DTE object model: the solution, projects, items and references the wizard calls, doing the real work where callers use the result.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace VisualStudioHost
{
    /// <summary>
    /// Builds the DTE the way Visual Studio hands it to a template wizard. Solution.Create makes
    /// the folder, AddFromFile and AddFromTemplate record the project (AddFromTemplate copies the
    /// template file first), ProjectItems.AddFromFile records the file, References.Add records the
    /// reference, Solution.SaveAs writes the .sln with the recorded projects.
    /// </summary>
    public static class VisualStudio
    {
        public const string Version = "8.0";

        public static EnvDTE._DTE CreateDte(string fullName)
        {
            Automation dte = new Automation(typeof(EnvDTE._DTE), typeof(EnvDTE.DTE), typeof(EnvDTE80.DTE2));
            dte.Members["Version"] = Version;
            dte.Members["FullName"] = fullName;
            dte.Members["Application"] = dte.Object;
            dte.Members["Solution"] = CreateSolution().Object;
            dte.Members["Windows"] = Automation.Collection(new List<object>(), typeof(EnvDTE.Windows)).Object;
            dte.Members["Commands"] = Automation.Collection(new List<object>(), typeof(EnvDTE.Commands)).Object;
            dte.Members["ActiveDocument"] = null;
            // ExecuteCommand ignores its arguments and does nothing in this stub, whereas Visual
            // Studio runs the named command.
            dte.Methods["ExecuteCommand"] = a => null;
            return (EnvDTE._DTE)dte.Object;
        }

        private static Automation CreateSolution()
        {
            Automation sol = new Automation(typeof(EnvDTE.Solution), typeof(EnvDTE._Solution), typeof(EnvDTE80.Solution2));
            List<object> projects = new List<object>();
            Automation name = Property("Name", "");
            Automation path = Property("Path", "");
            sol.Members["FullName"] = "";
            sol.Members["FileName"] = "";
            sol.Members["Projects"] = Automation.Collection(projects, typeof(EnvDTE.Projects)).Object;
            sol.Members["Properties"] = Automation.Collection(new List<object> { name.Object, path.Object }, typeof(EnvDTE.Properties)).Object;
            sol.Methods["Create"] = a =>
            {
                Directory.CreateDirectory((string)a[0]);
                string file = Path.Combine((string)a[0], (string)a[1] + ".sln");
                sol.Members["FullName"] = sol.Members["FileName"] = path.Members["Value"] = file;
                name.Members["Value"] = (string)a[1];
                return null;
            };
            sol.Methods["AddFromFile"] = a =>
            {
                // The project file is never read here, so it need not exist, and the project's
                // name comes from the file name alone; Visual Studio loads the project from the
                // file.
                object project = CreateProject((string)a[0]);
                projects.Add(project);
                return project;
            };
            sol.Methods["AddFromTemplate"] = a =>
            {
                Directory.CreateDirectory((string)a[1]);
                string file = Path.Combine((string)a[1], (string)a[2] + Path.GetExtension((string)a[0]));
                File.Copy((string)a[0], file, true);
                return sol.Methods["AddFromFile"](new object[] { file, a[3] });
            };
            sol.Methods["SaveAs"] = a =>
            {
                string file = (string)a[0];
                File.WriteAllText(file, SolutionText(file, projects));
                sol.Members["FullName"] = sol.Members["FileName"] = path.Members["Value"] = file;
                name.Members["Value"] = Path.GetFileNameWithoutExtension(file);
                return null;
            };
            return sol;
        }

        private static object CreateProject(string file)
        {
            Automation project = new Automation(typeof(EnvDTE.Project));
            project.Members["Name"] = Path.GetFileNameWithoutExtension(file);
            project.Members["FullName"] = file;
            project.Members["FileName"] = file;
            project.Members["UniqueName"] = file;
            project.Members["ExtenderNames"] = new string[0];
            project.Members["ProjectItems"] = CreateProjectItems().Object;

            Automation vsProject = new Automation(typeof(VSLangProj.VSProject));
            List<object> references = new List<object>();
            Automation refs = Automation.Collection(references, typeof(VSLangProj.References));
            refs.Methods["Add"] = a => AddReference(references, (string)a[0]);
            refs.Methods["AddProject"] = a => AddReference(references, ((EnvDTE.Project)a[0]).FullName);
            vsProject.Members["References"] = refs.Object;
            vsProject.Members["Project"] = project.Object;
            project.Members["Object"] = vsProject.Object;
            return project.Object;
        }

        private static Automation CreateProjectItems()
        {
            List<object> items = new List<object>();
            Automation projectItems = Automation.Collection(items, typeof(EnvDTE.ProjectItems));
            projectItems.Methods["AddFromFile"] = a =>
            {
                // Only the item's name is recorded and the project file is left untouched, unlike
                // Visual Studio, which adds the file to the project.
                Automation item = new Automation(typeof(EnvDTE.ProjectItem));
                item.Members["Name"] = Path.GetFileName((string)a[0]);
                item.Members["ProjectItems"] = CreateProjectItems().Object;
                items.Add(item.Object);
                return item.Object;
            };
            return projectItems;
        }

        private static object AddReference(List<object> references, string path)
        {
            Automation reference = new Automation(typeof(VSLangProj.Reference));
            reference.Members["Name"] = Path.GetFileNameWithoutExtension(path);
            reference.Members["Path"] = path;
            references.Add(reference.Object);
            return reference.Object;
        }

        private static Automation Property(string name, object value)
        {
            Automation property = new Automation(typeof(EnvDTE.Property));
            property.Members["Name"] = name;
            property.Members["Value"] = value;
            return property;
        }

        /// <summary>
        /// The .sln text: one Project entry per recorded project, paths relative to the solution.
        /// </summary>
        private static string SolutionText(string file, List<object> projects)
        {
            StringBuilder text = new StringBuilder();
            text.AppendLine("Microsoft Visual Studio Solution File, Format Version 9.00");
            text.AppendLine("# Visual Studio 2005");
            Uri solutionFolder = new Uri(Path.GetFullPath(file));
            foreach (EnvDTE.Project project in projects)
            {
                string kind = project.FullName.EndsWith(".vbproj", StringComparison.OrdinalIgnoreCase)
                    ? "{F184B08F-C81C-45F6-A57F-5ABD9991F28F}" : "{FAE04EC0-301F-11D3-BF4B-00C04F79EFBC}";
                string relative = Uri.UnescapeDataString(solutionFolder.MakeRelativeUri(new Uri(Path.GetFullPath(project.FullName))).ToString()).Replace('/', '\\');
                // Each SaveAs gives every project a fresh GUID instead of the project's own.
                text.AppendLine("Project(\"" + kind + "\") = \"" + project.Name + "\", \"" + relative + "\", \"{" + Guid.NewGuid().ToString().ToUpper() + "}\"");
                text.AppendLine("EndProject");
            }
            // Global is written empty, without the configuration sections that Visual Studio
            // writes in a saved solution.
            text.AppendLine("Global");
            text.AppendLine("EndGlobal");
            return text.ToString();
        }
    }
}
