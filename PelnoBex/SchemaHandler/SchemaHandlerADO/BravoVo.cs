/*
 * Append-only list over an ArrayList: Add stores any object, including null or repeats, the
 * indexer reads by position, and a public GetEnumerator lets foreach walk items in the order they
 * were added.
 */
using System;
using System.Collections;

namespace PelnoBex.SchemaHandler.SchemaHandlerADO
{
	/// <summary>
	/// To expose IEnumerable and specify empty recordlist
	/// </summary>
	public class BravoVo
	{
        private ArrayList mArrayList;

        public BravoVo()
		{
			mArrayList = new ArrayList();
		}
    
		public void Add(object value) 
		{
			mArrayList.Add(value);
		}

        #region Overloads

		public object this[int Index]
		{
			get
			{
                // Index outside 0..Count-1 throws ArgumentOutOfRangeException.
                return mArrayList[Index];
            }
		}
        #endregion

		public int Count 
		{
			get 
			{
				return mArrayList.Count;
			}
		}

		public IEnumerator GetEnumerator()
		{
            try 
            {
                return mArrayList.GetEnumerator();
            }
            catch (Exception e) 
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(e);
                return null;
            }
		}

	}
}
