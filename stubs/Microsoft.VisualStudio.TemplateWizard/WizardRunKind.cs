// Stand-in for Visual Studio's Microsoft.VisualStudio.TemplateWizard.WizardRunKind (not served): how a template is being run.
namespace Microsoft.VisualStudio.TemplateWizard
{
    public enum WizardRunKind
    {
        AsNewItem = 1,
        AsNewProject = 2,
        AsMultiProject = 3
    }
}
