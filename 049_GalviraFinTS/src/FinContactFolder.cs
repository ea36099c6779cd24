/*
 * Keeps an in-memory list of FinContact objects that mirrors the files with the folder's suffix in
 * one directory. Add writes a new file and inserts the contact in name order, Update rewrites the
 * contact's file, Remove detaches the contact and deletes its file, and Refresh rescans the
 * directory. A contact is tied to the folder by its ContactFolder property and its "Filename"
 * entry, which Update, Remove and Refresh all read. The list stays sorted by contact name,
 * case-insensitively in the current culture, so that Add and FindContact can binary search it.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace Galvira.FinTS {

 public sealed class FinContactFolder : IFinContactFolder, IEnumerable {

  /// <summary>
  /// Holds FinContact objects typed as object, because the shared comparer must also compare
  /// against the plain string key that FindContact passes.
  /// </summary>
  private List<object> m_vContactList;
  private string m_sContactsPath;
  private string m_sSuffix;
  private const string DEFAULTSUFFIX = ".xml";

  public FinContactFolder(string sContactsPath, string sSuffix) {
   if (sContactsPath == null) {
    throw new ArgumentNullException();
   }
   m_vContactList = new List<object>();
   m_sContactsPath = sContactsPath;
   // A null suffix falls back to ".xml". The suffix is both the extension given to saved files and
   // the filter Refresh uses to pick files.
   m_sSuffix = (sSuffix != null) ? sSuffix : DEFAULTSUFFIX;
   // The constructor scans the directory at once, so the directory must already exist or
   // Directory.GetFiles throws.
   Refresh();
  }

  public int Count {
   get {
    return m_vContactList.Count;
   }
  }

  public string ContactsPath {
   get {
    return m_sContactsPath;
   }
  }

  public string Suffix {
   get {
    return m_sSuffix;
   }
  }

  public void Add(FinContact aContact) {
   if (aContact == null) {
    throw new ArgumentNullException();
   }
   if (aContact.ContactFolder != null || m_vContactList.Contains(aContact)) {
    throw new InvalidOperationException();
   }
   // The file's base name is the contact name with invalid characters and spaces removed. If the
   // name is null or nothing is left, the contact's GUID string is used.
   string sBasename = aContact.ContactName;
   if (sBasename == null) {
    sBasename = aContact.ContactGuid.ToString();
   } else {
    sBasename = FinContactFolder._MakeValidFileName(sBasename);
    if (sBasename == "") {
     sBasename = aContact.ContactGuid.ToString();
    }
   }
   string sFilename = Path.Combine(m_sContactsPath, sBasename + m_sSuffix);
   // Avoids overwriting an existing file. If "Bank.xml" exists, the loop tries "Bank2.xml", then
   // "Bank3.xml", and so on until a name is free.
   for (int i = 2; File.Exists(sFilename); i++) {
    sFilename = Path.Combine(m_sContactsPath, sBasename + i.ToString() + m_sSuffix);
   }
   // The file is saved before the list changes, so if SaveAs throws the folder is left unchanged.
   aContact.SaveAs(sFilename);
   // A negative result is the complement of the insertion point, and ~n turns it back into that
   // index. When a contact with an equal name already exists, the new one goes in at the index
   // found, so the list stays sorted.
   int n = m_vContactList.BinarySearch(0, m_vContactList.Count, aContact, g_aComparer);
   if (n < 0) {
    n = ~n;
   }
   m_vContactList.Insert(n, aContact);
   aContact["Filename"] = sFilename;
   aContact.ContactFolder = this;
  }

  public void Update(FinContact aContact) {
   if (aContact == null) {
    throw new ArgumentNullException();
   }
   if (aContact.ContactFolder != this || !m_vContactList.Contains(aContact)) {
    throw new InvalidOperationException();
   }
   string sFilename = aContact["Filename"];
   aContact.SaveAs(sFilename);
  }

  public void Remove(FinContact aContact) {
   if (aContact == null) {
    throw new ArgumentNullException();
   }
   if (aContact.ContactFolder != this || !m_vContactList.Contains(aContact)) {
    throw new InvalidOperationException();
   }
   string sFilename = aContact["Filename"];
   // Unlinks the contact before the file is deleted. If File.Delete throws, the contact is already
   // out of the folder.
   aContact.ContactFolder = null;
   aContact["Filename"] = null;
   m_vContactList.Remove(aContact);
   File.Delete(sFilename);
  }

  public void Refresh() {
   List<object> vNewContactList = new List<object>();
   // A file whose path matches a known contact's "Filename" keeps that object and is not reloaded.
   // Any other file is loaded as a new contact, and a file that fails to load is skipped without
   // an error.
   foreach (string sPath in Directory.GetFiles(m_sContactsPath, "*" + m_sSuffix)) {
    FinContact aKnownContact = null;
    foreach (FinContact aContact in m_vContactList) {
     if (aContact["Filename"] == sPath) {
      aKnownContact = aContact;
      break;
     }
    }
    if (aKnownContact != null) {
     m_vContactList.Remove(aKnownContact);
     vNewContactList.Add(aKnownContact);
     continue;
    }
    FinContact aNewContact = new FinContact();
    try {
     aNewContact.Load(sPath);
    } catch {
     continue;
    }
    if (aNewContact.ContactName == null) {
     aNewContact.ContactName = Path.GetFileNameWithoutExtension(sPath);
    }
    aNewContact["Filename"] = sPath;
    aNewContact.ContactFolder = this;
    vNewContactList.Add(aNewContact);
   }
   // Contacts still left in the old list have no matching file any more, so they are detached from
   // this folder.
   while (m_vContactList.Count > 0) {
    FinContact aContact = (FinContact)m_vContactList[0];
    aContact.ContactFolder = null;
    aContact["Filename"] = null;
    m_vContactList.Remove(aContact);
   }
   // Restores the name order that binary searches in Add and FindContact depend on.
   vNewContactList.Sort(g_aComparer);
   m_vContactList = vNewContactList;
  }

  public IEnumerator GetEnumerator() {
   // Each enumeration rescans the directory first.
   Refresh();
   return m_vContactList.GetEnumerator();
  }

  public FinContact FindContact(string sContactName) {
   if (sContactName == null) {
    throw new ArgumentNullException();
   }
   // Searches the current list without refreshing it. When two contacts share a name, the one
   // returned is whichever the binary search lands on.
   int n = m_vContactList.BinarySearch(0, m_vContactList.Count, sContactName, g_aComparer);
   return (n >= 0) ? (FinContact)m_vContactList[n] : null;
  }

  private class FinContactNameComparer : IComparer<object> {
   public int Compare(object x, object y) {
    // Any argument that is not a FinContact is compared by its ToString value, for example the
    // name string passed by FindContact.
    string sX = (x is FinContact) ? ((FinContact)x).ContactName : x.ToString();
    string sY = (y is FinContact) ? ((FinContact)y).ContactName : y.ToString();
    return String.Compare(sX, sY, StringComparison.CurrentCultureIgnoreCase);
   }
  }
  private static FinContactNameComparer g_aComparer = new FinContactNameComparer();

  static private FinContactFolder g_aDefault = null;

  /// <summary>
  /// Created lazily under the user's application-data folder, in the "Galvira/FinTS" subdirectory,
  /// which is created if it is missing.
  /// </summary>
  static public FinContactFolder Default {
   get {
    if (g_aDefault == null) {
     string sAppData = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
     string sFolder = Path.Combine(sAppData,
        "Galvira" + Path.DirectorySeparatorChar.ToString() + "FinTS");
     Directory.CreateDirectory(sFolder);
     g_aDefault = new FinContactFolder(sFolder, null);
    }
    return g_aDefault;
   }
  }

  static private string _MakeValidFileName(string sBasename) {
   StringBuilder sbBadChars = new StringBuilder(50);
   sbBadChars.Append(Path.GetInvalidFileNameChars());
   sbBadChars.Append(' ');
   char[] acBadChars = sbBadChars.ToString().ToCharArray();
   StringBuilder sbResult = new StringBuilder(sBasename.Length);
   // Each pass copies the text before the next bad character and then skips that character. For
   // example, "My Bank/Main" becomes "MyBankMain".
   for (int p = 0; p < sBasename.Length; ) {
    int q = sBasename.IndexOfAny(acBadChars, p);
    if (q < 0) {
     sbResult.Append(sBasename.Substring(p));
     break;
    }
    sbResult.Append(sBasename.Substring(p, q - p));
    p = q + 1;
   }
   return sbResult.ToString();
  }
 } // end of FinContactFolder class

} // end of Galvira.FinTS namespace
