using System;

namespace PelnoBex.BaseServices.Generator
{
	/// <summary>
	/// Status of the generator: the item just generated and how far the run is, from 0 to 100.
	/// </summary>
	public class GenerateEventArgs : EventArgs
	{
		private string _GeneratedItem = "";
		private int _PercentageComplete = 0;

		public GenerateEventArgs(string GeneratedItem, int PercentageComplete)
		{
			_GeneratedItem = GeneratedItem;
			_PercentageComplete = PercentageComplete;
		}

		public string GeneratedItem
		{
			get { return _GeneratedItem; }
		}

		public int PercentageComplete
		{
			get { return _PercentageComplete; }
		}
	}
}
