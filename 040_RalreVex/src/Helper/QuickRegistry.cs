using System;
using System.Collections.Generic;
using Microsoft.Win32;

namespace RalreVex.Helper
{
	/// <summary>
	/// Walks the registry from one open key: opening or creating a subkey makes it the current key, and
	/// RevertToPrevious goes back to the key before. A failing call returns false and leaves its reason in ErrorMessage.
	/// </summary>
	public class QuickRegistry
	{
		private RegistryKey current;
		private readonly Stack<RegistryKey> previous = new Stack<RegistryKey>();

		public string ErrorMessage { get; private set; }

		/// <summary>
		/// Opens root\subKey (root as "HKEY_CURRENT_USER" etc.) as the current key.
		/// </summary>
		public bool OpenKey(string root, string subKey, bool writable)
		{
			try
			{
				RegistryKey key = RegistryKey.OpenBaseKey(ToHive(root), RegistryView.Default).OpenSubKey(subKey, writable);
				if (key == null)
					return Fail(root + "\\" + subKey + " not found");
				previous.Clear();
				current = key;
				return true;
			}
			catch (Exception e)
			{
				return Fail(e.Message);
			}
		}

		public bool OpenKeyFromCurrentKey(string name, bool writable)
		{
			try
			{
				RegistryKey key = current.OpenSubKey(name, writable);
				if (key == null)
					return Fail(name + " not found");
				previous.Push(current);
				current = key;
				return true;
			}
			catch (Exception e)
			{
				return Fail(e.Message);
			}
		}

		/// <summary>
		/// Creates (or opens) the subkey name; with makeCurrent it becomes the current key.
		/// </summary>
		public bool CreateKey(string name, bool writable, bool makeCurrent)
		{
			try
			{
				RegistryKey key = current.CreateSubKey(name, writable ? RegistryKeyPermissionCheck.ReadWriteSubTree : RegistryKeyPermissionCheck.Default);
				if (makeCurrent)
				{
					previous.Push(current);
					current = key;
				}
				return true;
			}
			catch (Exception e)
			{
				return Fail(e.Message);
			}
		}

		public bool SetValue(string name, object value)
		{
			try
			{
				current.SetValue(name, value);
				return true;
			}
			catch (Exception e)
			{
				return Fail(e.Message);
			}
		}

		public object GetValue(string name)
		{
			return current.GetValue(name);
		}

		/// <summary>
		/// The current key's subkeys in name order.
		/// </summary>
		public string[] GetSubKeyNames()
		{
			string[] names = current.GetSubKeyNames();
			Array.Sort(names, StringComparer.OrdinalIgnoreCase);
			return names;
		}

		/// <summary>
		/// Deletes the subkey name of the current key, with its subkeys when tree is set.
		/// </summary>
		public bool DeleteKey(bool tree, string name, bool throwOnMissing)
		{
			try
			{
				if (tree)
					current.DeleteSubKeyTree(name, throwOnMissing);
				else
					current.DeleteSubKey(name, throwOnMissing);
				return true;
			}
			catch (Exception e)
			{
				return Fail(e.Message);
			}
		}

		public void RevertToPrevious()
		{
			if (previous.Count > 0)
				current = previous.Pop();
		}

		private bool Fail(string message)
		{
			ErrorMessage = message;
			return false;
		}

		private static RegistryHive ToHive(string root)
		{
			switch (root.ToUpperInvariant())
			{
				case "HKEY_LOCAL_MACHINE": return RegistryHive.LocalMachine;
				case "HKEY_CLASSES_ROOT": return RegistryHive.ClassesRoot;
				case "HKEY_USERS": return RegistryHive.Users;
				default: return RegistryHive.CurrentUser;
			}
		}
	}
}
