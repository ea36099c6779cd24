using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using BrowserLibs.DataManager.Cookies;
using Commons.DataManager.BrowserTypeFinder;

namespace BrowserLibs.Cleanup.Cookies
{
	/// <summary>
	/// Binding wrapper over the Internet Explorer cookie list, which is loaded once when the
	/// instance is created.
	/// </summary>
	internal class CookiesList : IBindingList
	{
		#region Interface IBindingList (inkl. el. von IList und ICollection)

		/// <summary>
		/// The object we use for "locking" our Enumerator. We do not use cookieList.SyncRoot.
		/// </summary>
		private readonly object syncLock = new object();

		/// <summary>
		/// The Object for which the List of cookie should be constructed.
		/// </summary>
		private readonly List<CookieListItem> cookieList = CookieDataManager.RefreshAndGetCookieLists(BrowserType.INTERNET_EXPLORER);

		#region IEnumerable Member

		public IEnumerator GetEnumerator()
		{
			return cookieList.GetEnumerator();
		}

		#endregion

		#region ICollection Member

		public void CopyTo(Array array, int index)
		{
			// The 'as' cast gives null for any array that is not a CookieListItem[].
			cookieList.CopyTo(array as CookieListItem[],index);
		}

		public int Count
		{
			get { return cookieList.Count; }
		}

		/// <summary>
		/// Gets an object that can be used to synchronize access to the Array.
		/// </summary>
		public object SyncRoot
		{
			get { return syncLock; }
		}

		/// <summary>
		/// Gets a value indicating whether access to the Array is synchronized (thread safe).
		/// Currently not implemented - always returns false.
		/// </summary>
		public bool IsSynchronized
		{
			get { return false; }
		}

		#endregion

		#region IList Member

		/// <summary>
		/// A value that is not a CookieListItem is added as null; IndexOf then returns the first
		/// null entry, which may not be the one just added.
		/// </summary>
		public int Add(Object value)
		{
			cookieList.Add(value as CookieListItem);
			return cookieList.IndexOf(value as CookieListItem);
		}

		public Boolean Contains(Object value)
		{
			return cookieList.Contains(value as CookieListItem);
		}

		public void Clear()
		{
			cookieList.Clear();
		}

		public int IndexOf(Object value)
		{
			return cookieList.IndexOf(value as CookieListItem);
		}

		public void Insert(Int32 index, Object value)
		{
			cookieList.Insert(index, value as CookieListItem);
		}

		public void Remove(Object value)
		{
			cookieList.Remove(value as CookieListItem);
		}

		public void RemoveAt(Int32 index)
		{
			cookieList.RemoveAt(index);
		}

		/// <summary>
		/// Get or sets a value.
		/// </summary>
		/// <returns>The returned item at the index</returns>
		public object this[int index]
		{
			// Indexing follows List<T> rules and throws for an index outside 0..Count-1.
			get { return cookieList[index]; }
			set { cookieList[index] = value as CookieListItem; }
		}

		/// <summary>
		/// Gets a value indicating whether the IList is read-only.
		/// </summary>
		public bool IsReadOnly
		{
			// Reports read-only to binders, yet Add, Insert, Remove and Clear still change the
			// inner list.
			get { return true; }
		}

		/// <summary>
		/// Gets a value indicating whether the IList has a fixed size.
		/// In the current implementation of List, this always returns false.
		/// </summary>
		public bool IsFixedSize
		{
			get { return false; }
		}

		#endregion

		#region IBindingList Member

		/// <summary>
		/// Creates a new item and adds it to the collection.
		/// </summary>
		/// <returns> New item added to the collection</returns>
		public object AddNew()
		{
			//create new item
			CookieListItem item = new CookieListItem("new Item", BrowserType.INTERNET_EXPLORER);
			//add
			cookieList.Add(item);
			//return new item
			return item;
		}

		/// <summary>
		/// Adds a PropertyDescriptor to the indexes used for searching.
		/// Currently not implemented
		/// </summary>
		public void AddIndex(PropertyDescriptor property)
		{
		}

		/// <summary>
		/// Sorts the list based on a PropertyDescriptor and a ListSortDirection.
		/// Currently not implemented
		/// </summary>
		public void ApplySort(PropertyDescriptor property, ListSortDirection direction)
		{
		}

		/// <summary>
		/// Returns the index of the row that has the given PropertyDescriptor.
		/// </summary>
		public int Find(PropertyDescriptor property, object key)
		{
			// -1 means not found, which matches SupportsSearching being false.
			return -1;
		}

		/// <summary>
		/// Removes the PropertyDescriptor from the indexes used for searching.
		/// This is currently not implemented
		/// </summary>
		public void RemoveIndex(PropertyDescriptor property)
		{
		}

		/// <summary>
		/// Removes any sort applied using ApplySort.
		/// </summary>
		public void RemoveSort()
		{
		}

		/// <summary>
		/// Gets whether you can add items to the list using AddNew.
		/// I don't want this to happen. this is why I return false
		/// </summary>
		public bool AllowNew
		{
			get { return false; }
		}

		/// <summary>
		/// Gets whether you can update items in the list.
		/// I don't want this to happen. this is why I return false
		/// </summary>
		public bool AllowEdit
		{
			get { return false; }
		}

		/// <summary>
		/// Gets whether you can remove items from the list, using Remove or RemoveAt.
		/// I don't want this to happen. this is why I return false
		/// </summary>
		public bool AllowRemove
		{
			get { return false; }
		}

		/// <summary>
		/// Gets whether a ListChanged event is raised when the list changes or an item in the list changes.
		/// </summary>
		public bool SupportsChangeNotification
		{
			get { return false; }
		}

		/// <summary>
		/// Gets whether the list supports searching using the Find method.
		/// </summary>
		public bool SupportsSearching
		{
			get { return false; }
		}

		/// <summary>
		/// Gets whether the list supports sorting.
		/// </summary>
		public bool SupportsSorting
		{
			get { return false; }
		}

		/// <summary>
		/// Gets whether the list is sorted.
		/// </summary>
		public bool IsSorted
		{
			get { return false; }
		}

		/// <summary>
		/// Gets the PropertyDescriptor that is being used for sorting.
		/// </summary>
		public PropertyDescriptor SortProperty
		{
			get { return null; }
		}

		/// <summary>
		/// Gets the ListSortDirection that is being used for sorting.
		/// </summary>
		public ListSortDirection SortDirection
		{
			// A fixed value, since SortProperty is null and IsSorted is false.
			get { return ListSortDirection.Ascending; }
		}

		/// <summary>
		/// Occurs when the list changes or an item in the list changes.
		/// Never used...
		/// </summary>
		public event ListChangedEventHandler ListChanged;

		#endregion

		#endregion
	}
}
