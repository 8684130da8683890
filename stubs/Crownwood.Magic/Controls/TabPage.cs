// Stand-in for the third-party Crownwood.Magic library (not served): TabPage with only the members the wizard calls.
using System.Windows.Forms;

namespace Crownwood.Magic.Controls
{
    /// <summary>
    /// A panel that carries a title; the wizard shows the selected page's title in its header.
    /// </summary>
    public class TabPage : Panel
    {
        private string _title = "";

        public event System.EventHandler TitleChanged;

        public string Title
        {
            get { return _title; }
            set
            {
                _title = value ?? "";
                if (TitleChanged != null) TitleChanged(this, System.EventArgs.Empty);
            }
        }
    }
}
