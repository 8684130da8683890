/*
 * Fills a Label's text from the inherited GetItem. It does nothing when no label is set, and
 * leaves an empty label if GetItem throws.
 */
using System;
using Cyralor.Framework;

namespace Cyralor.Framework.Web
{
	public class LabelBuilder : ListBuilder
	{
		public System.Web.UI.WebControls.Label LabelControl;

		public LabelBuilder()
		{
		}

		public void Populate()
		{
			if (LabelControl != null)
			{
				// Get the value using the desired methodology
				try
				{
					LabelControl.Text = GetItem();
				}
				catch (Exception ex)
				{
					LabelControl.Text = "";
				}
			}
		}
	}
}
