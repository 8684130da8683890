// Stand-in for the third-party Crownwood.Magic library (not served): WizardControl with only the members the wizard calls.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Crownwood.Magic.Collections;

namespace Crownwood.Magic.Controls
{
    /// <summary>
    /// A header, one visible page at a time and a row of Back/Next/Finish/Cancel buttons.
    /// Next and Back move the selection unless a NextClick/BackClick handler cancels.
    /// </summary>
    public class WizardControl : UserControl
    {
        /// <summary>Default lets the control decide from the page position; Yes and No force the state.</summary>
        public enum Status { Default, Yes, No }

        public delegate void WizardPageHandler(WizardPage wp, WizardControl wc);

        public event EventHandler SelectionChanged;
        public event WizardPageHandler WizardPageEnter;
        public event WizardPageHandler WizardPageLeave;
        public event CancelEventHandler NextClick;
        public event CancelEventHandler BackClick;
        public event EventHandler FinishClick;
        public event EventHandler CancelClick;

        private readonly WizardPageCollection _pages = new WizardPageCollection();
        private readonly Panel _header = new Panel();
        private readonly Label _title = new Label();
        private readonly Label _caption = new Label();
        private readonly PictureBox _picture = new PictureBox();
        private readonly Panel _pageArea = new Panel();
        private readonly Panel _buttons = new Panel();
        private readonly Button _back = new Button();
        private readonly Button _next = new Button();
        private readonly Button _finish = new Button();
        private readonly Button _cancel = new Button();
        private int _selectedIndex = -1;
        private bool _assignDefaultButton;
        private Status _enableBack, _enableNext, _enableFinish, _enableCancel;

        public WizardControl()
        {
            _title.Dock = DockStyle.Top;
            _title.Height = 24;
            _title.Font = new Font(SystemFonts.DefaultFont, FontStyle.Bold);
            _caption.Dock = DockStyle.Fill;
            _picture.Dock = DockStyle.Right;
            _picture.Width = 64;
            _picture.SizeMode = PictureBoxSizeMode.Zoom;
            _header.Dock = DockStyle.Top;
            _header.Height = 64;
            _header.Controls.Add(_caption);
            _header.Controls.Add(_title);
            _header.Controls.Add(_picture);

            _back.Text = "< Back";
            _next.Text = "Next >";
            _finish.Text = "Finish";
            _cancel.Text = "Cancel";
            _buttons.Dock = DockStyle.Bottom;
            _buttons.Height = 40;
            Button[] row = { _back, _next, _finish, _cancel };
            for (int i = 0; i < row.Length; i++)
            {
                row[i].Size = new Size(80, 24);
                _buttons.Controls.Add(row[i]);
            }
            _buttons.Layout += delegate { LayoutButtons(); };
            _back.Click += delegate { DoBack(); };
            _next.Click += delegate { DoNext(); };
            _finish.Click += delegate { if (FinishClick != null) FinishClick(this, EventArgs.Empty); };
            _cancel.Click += delegate { if (CancelClick != null) CancelClick(this, EventArgs.Empty); };

            _pageArea.Dock = DockStyle.Fill;
            Controls.Add(_pageArea);
            Controls.Add(_header);
            Controls.Add(_buttons);

            _pages.Changed += delegate { PagesChanged(); };
            LayoutButtons();
            UpdateState();
        }

        public WizardPageCollection WizardPages { get { return _pages; } }

        public string Title
        {
            get { return _title.Text; }
            set { _title.Text = value; }
        }

        public Image Picture
        {
            get { return _picture.Image; }
            set { _picture.Image = value; }
        }

        public string ButtonNextText
        {
            get { return _next.Text; }
            set { _next.Text = value; }
        }

        /// <summary>
        /// When set, the form's AcceptButton follows the Next button (Finish on the last page).
        /// </summary>
        public bool AssignDefaultButton
        {
            get { return _assignDefaultButton; }
            set { _assignDefaultButton = value; UpdateState(); }
        }

        public Status EnableBackButton { get { return _enableBack; } set { _enableBack = value; UpdateState(); } }
        public Status EnableNextButton { get { return _enableNext; } set { _enableNext = value; UpdateState(); } }
        public Status EnableFinishButton { get { return _enableFinish; } set { _enableFinish = value; UpdateState(); } }
        public Status EnableCancelButton { get { return _enableCancel; } set { _enableCancel = value; UpdateState(); } }

        /// <summary>
        /// Selecting another page raises WizardPageLeave for the old page, WizardPageEnter for the
        /// new one, then SelectionChanged. An index outside the pages is ignored.
        /// </summary>
        public int SelectedIndex
        {
            get { return _selectedIndex; }
            set
            {
                if (value < 0 || value >= _pages.Count || value == _selectedIndex)
                    return;

                if (_selectedIndex >= 0 && _selectedIndex < _pages.Count && WizardPageLeave != null)
                    WizardPageLeave(_pages[_selectedIndex], this);

                _selectedIndex = value;
                ShowSelected();

                if (WizardPageEnter != null)
                    WizardPageEnter(_pages[_selectedIndex], this);
                if (SelectionChanged != null)
                    SelectionChanged(this, EventArgs.Empty);
            }
        }

        private void DoNext()
        {
            CancelEventArgs e = new CancelEventArgs();
            if (NextClick != null) NextClick(this, e);
            if (!e.Cancel) SelectedIndex = _selectedIndex + 1;
        }

        private void DoBack()
        {
            CancelEventArgs e = new CancelEventArgs();
            if (BackClick != null) BackClick(this, e);
            if (!e.Cancel) SelectedIndex = _selectedIndex - 1;
        }

        private void PagesChanged()
        {
            foreach (WizardPage page in _pages)
            {
                if (page.Parent != _pageArea)
                {
                    page.Dock = DockStyle.Fill;
                    page.TitleChanged += delegate { ShowSelected(); };
                    _pageArea.Controls.Add(page);
                }
            }
            if (_selectedIndex >= _pages.Count)
                _selectedIndex = _pages.Count - 1;
            if (_selectedIndex < 0 && _pages.Count > 0)
                SelectedIndex = 0;
            else
                ShowSelected();
        }

        private void ShowSelected()
        {
            WizardPage current = null;
            for (int i = 0; i < _pages.Count; i++)
            {
                bool selected = (i == _selectedIndex);
                _pages[i].Visible = selected;
                if (selected) current = _pages[i];
            }
            if (current != null)
            {
                _header.Visible = !current.FullPage;
                string caption = current.CaptionTitle != "" ? current.CaptionTitle : current.Title;
                _caption.Text = current.SubTitle != "" ? caption + Environment.NewLine + current.SubTitle : caption;
            }
            UpdateState();
        }

        private void UpdateState()
        {
            int last = _pages.Count - 1;
            _back.Enabled = Decide(_enableBack, _selectedIndex > 0);
            _next.Enabled = Decide(_enableNext, _selectedIndex < last);
            _finish.Enabled = Decide(_enableFinish, _selectedIndex == last && last >= 0);
            _cancel.Enabled = Decide(_enableCancel, true);

            Form form = FindForm();
            if (_assignDefaultButton && form != null)
                form.AcceptButton = (_selectedIndex == last) ? _finish : _next;
        }

        private static bool Decide(Status status, bool automatic)
        {
            if (status == Status.Yes) return true;
            if (status == Status.No) return false;
            return automatic;
        }

        private void LayoutButtons()
        {
            Button[] row = { _back, _next, _finish, _cancel };
            int x = _buttons.ClientSize.Width - 8;
            for (int i = row.Length - 1; i >= 0; i--)
            {
                x -= row[i].Width + 4;
                row[i].Location = new Point(x, 8);
            }
        }

        protected override void OnParentChanged(EventArgs e)
        {
            base.OnParentChanged(e);
            UpdateState();
        }
    }
}
