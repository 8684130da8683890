// Stand-in for the third-party Crownwood.Magic library (not served): WizardPageCollection with only the members the wizard calls.
using System;
using System.Collections;
using Crownwood.Magic.Controls;

namespace Crownwood.Magic.Collections
{
    /// <summary>
    /// The ordered pages of a WizardControl; adding or removing a page tells the owner.
    /// </summary>
    public class WizardPageCollection : CollectionBase
    {
        public event EventHandler Changed;

        public WizardPage this[int index]
        {
            get { return (WizardPage)List[index]; }
        }

        public int Add(WizardPage page)
        {
            return List.Add(page);
        }

        protected override void OnInsertComplete(int index, object value)
        {
            if (Changed != null) Changed(this, EventArgs.Empty);
        }

        protected override void OnRemoveComplete(int index, object value)
        {
            if (Changed != null) Changed(this, EventArgs.Empty);
        }

        protected override void OnClearComplete()
        {
            if (Changed != null) Changed(this, EventArgs.Empty);
        }
    }
}
