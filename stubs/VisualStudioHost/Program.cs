// Stand-in for Visual Studio running the product's template: creates PelnoBex2005.WizardImplementation by reflection and calls its IWizard members as Visual Studio does.
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using Microsoft.VisualStudio.TemplateWizard;

namespace VisualStudioHost
{
    public static class Program
    {
        /// <summary>
        /// Host.exe folder: a new project named after the folder, created in it.
        /// Host.exe folder item: a new item added to the project of the solution open in the folder.
        /// </summary>
        [STAThread]
        public static int Main(string[] args)
        {
            if (args.Length < 1)
            {
                Console.Error.WriteLine("usage: Host.exe <project folder> [<new item name>]");
                return 2;
            }
            // Visual Studio reports an exception from a wizard's window or call and goes on running.
            Application.ThreadException += (s, e) => Console.Error.WriteLine(e.Exception);
            try
            {
                if (args.Length > 1)
                    AddNewItem(args[0], args[1]);
                else
                    NewProject(args[0]);
            }
            catch (Exception e)
            {
                Console.Error.WriteLine(e);
                return 1;
            }
            return 0;
        }

        public static void NewProject(string folder)
        {
            folder = Path.GetFullPath(folder);
            string name = Path.GetFileName(folder);
            EnvDTE._DTE dte = VisualStudio.CreateDte(typeof(Program).Assembly.Location);
            IWizard wizard = CreateWizard();

            Dictionary<string, string> replacements = Common(dte);
            replacements["$projectname$"] = name;
            replacements["$safeprojectname$"] = SafeName(name);
            replacements["$destinationdirectory$"] = folder;
            replacements["$solutiondirectory$"] = folder;
            replacements["$specifiedsolutionname$"] = "";
            replacements["$exclusiveproject$"] = "True";
            replacements["$installpath$"] = Path.GetDirectoryName(dte.FullName);
            replacements["$runsilent$"] = "False";

            dte.Solution.Create(folder, name);
            wizard.RunStarted(dte, replacements, WizardRunKind.AsNewProject, new object[0]);
            // The template's own project file is not in the sources: the project is recorded under
            // the name Visual Studio gives it, without files.
            EnvDTE.Project project = dte.Solution.AddFromFile(Path.Combine(folder, name + ".csproj"), false);
            wizard.ProjectFinishedGenerating(project);
            wizard.RunFinished();
        }

        public static void AddNewItem(string folder, string itemName)
        {
            folder = Path.GetFullPath(folder);
            string name = Path.GetFileName(folder);
            EnvDTE._DTE dte = VisualStudio.CreateDte(typeof(Program).Assembly.Location);
            IWizard wizard = CreateWizard();

            dte.Solution.Create(folder, name);
            EnvDTE.Project project = dte.Solution.AddFromFile(Path.Combine(folder, name + ".csproj"), false);

            Dictionary<string, string> replacements = Common(dte);
            replacements["$itemname$"] = itemName;
            replacements["$safeitemname$"] = SafeName(Path.GetFileNameWithoutExtension(itemName));
            replacements["$safeitemrootname$"] = replacements["$safeitemname$"];
            replacements["$rootnamespace$"] = SafeName(name);
            replacements["$defaultnamespace$"] = SafeName(name);

            wizard.RunStarted(dte, replacements, WizardRunKind.AsNewItem, new object[0]);
            string file = Path.Combine(folder, itemName);
            if (wizard.ShouldAddProjectItem(file))
            {
                EnvDTE.ProjectItem item = project.ProjectItems.AddFromFile(file);
                wizard.ProjectItemFinishedGenerating(item);
                wizard.BeforeOpeningFile(item);
            }
            wizard.RunFinished();
        }

        /// <summary>
        /// The wizard named by the template, created the way Visual Studio creates it: by
        /// assembly and class name, through its public constructor.
        /// </summary>
        private static IWizard CreateWizard()
        {
            Assembly assembly = Assembly.Load("PelnoBex2005");
            return (IWizard)Activator.CreateInstance(assembly.GetType("PelnoBex2005.WizardImplementation", true));
        }

        /// <summary>
        /// The parameters Visual Studio gives every template run.
        /// </summary>
        private static Dictionary<string, string> Common(EnvDTE._DTE dte)
        {
            Dictionary<string, string> replacements = new Dictionary<string, string>();
            for (int i = 1; i <= 10; i++)
                replacements["$guid" + i + "$"] = Guid.NewGuid().ToString();
            replacements["$time$"] = DateTime.Now.ToString();
            replacements["$year$"] = DateTime.Now.Year.ToString();
            replacements["$username$"] = Environment.UserName;
            replacements["$userdomain$"] = Environment.UserDomainName;
            replacements["$machinename$"] = Environment.MachineName;
            replacements["$clrversion$"] = Environment.Version.ToString();
            replacements["$registeredorganization$"] = "";
            replacements["$targetframeworkversion$"] = "2.0";
            replacements["$vsversion$"] = dte.Version;
            return replacements;
        }

        /// <summary>
        /// A name with the characters unsafe in an identifier replaced by underscores.
        /// </summary>
        private static string SafeName(string name)
        {
            char[] chars = name.ToCharArray();
            for (int i = 0; i < chars.Length; i++)
            {
                if (!char.IsLetterOrDigit(chars[i]) && chars[i] != '_')
                    chars[i] = '_';
            }
            string safe = new string(chars);
            return safe.Length > 0 && char.IsDigit(safe[0]) ? "_" + safe : safe;
        }
    }
}
