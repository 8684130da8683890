/*
 * Passes the ListBox's Items collection to the inherited GetListItemCollection. Populate does
 * nothing until ListBoxControl is set.
 */
using Cyralor.Framework;

namespace Cyralor.Framework.Web
{
	public class ListBoxBuilder : ListBuilder
	{
		public System.Web.UI.WebControls.ListBox ListBoxControl;

		public ListBoxBuilder()
		{
		}

		public void Populate()
		{
            if (ListBoxControl != null)
            {
                GetListItemCollection(ListBoxControl.Items);
            }
		}
	}
}
