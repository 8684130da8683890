using System;
using System.Collections;
using System.Data;
using System.Xml.Serialization;

namespace PelnoBex.BaseServices.Parameters
{
	/// <summary>
	/// The parameter list in the form XmlSerializer writes and reads: one item per parameter, holding its
	/// key and its value (a string, a boolean or a data set; a null value is written without one).
	/// </summary>
	[XmlRoot("RepositoryItems")]
	public class RepositoryItems
	{
		[XmlElement("Item")]
		public RepositoryItem[] Items = new RepositoryItem[0];

		public RepositoryItems()
		{
		}

		public RepositoryItems(SortedList Params)
		{
			Items = new RepositoryItem[Params.Count];
			for (int cnt = 0; cnt < Params.Count; cnt++)
			{
				Items[cnt] = new RepositoryItem();
				Items[cnt].Key = (string)Params.GetKey(cnt);
				Items[cnt].Value = Params.GetByIndex(cnt);
			}
		}

		public SortedList GetSortedList()
		{
			SortedList Params = new SortedList();
			foreach (RepositoryItem Item in Items)
			{
				Params[Item.Key] = Item.Value;
			}
			return Params;
		}
	}

	public class RepositoryItem
	{
		public string Key = "";

		[XmlElement("String", typeof(string))]
		[XmlElement("Boolean", typeof(bool))]
		[XmlElement("DataSet", typeof(DataSet))]
		public object Value;
	}
}
