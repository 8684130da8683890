using System;
using System.Collections;

namespace PelnoBex.BaseServices.Generator
{
	/// <summary>
	/// List of generate requests, kept in the order they are added.
	/// </summary>
	public class GenerateCollectionBase : CollectionBase
	{
		public int Add(object Item)
		{
			return List.Add(Item);
		}

		public object this[int Index]
		{
			get { return List[Index]; }
		}
	}

	/// <summary>
	/// The item requests of one project.
	/// </summary>
	public class GenerateRequests : GenerateCollectionBase
	{
	}
}
