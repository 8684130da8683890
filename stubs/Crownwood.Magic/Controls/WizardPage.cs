// Stand-in for the third-party Crownwood.Magic library (not served): WizardPage with only the members the wizard calls.
namespace Crownwood.Magic.Controls
{
    /// <summary>
    /// One page of a WizardControl. CaptionTitle and SubTitle are shown in the header while the
    /// page is selected; a FullPage page hides the header.
    /// </summary>
    public class WizardPage : TabPage
    {
        public string CaptionTitle { get; set; } = "";
        public string SubTitle { get; set; } = "";
        public bool FullPage { get; set; }
        public bool Selected { get; set; }
    }
}
