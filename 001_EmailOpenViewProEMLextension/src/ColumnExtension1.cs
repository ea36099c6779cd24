/*
 * Supplies four Explorer columns for email files: sender, recipient, subject and sent date. The
 * values come from scanning each file's header lines. OnGetColumnInfoEx defines the columns by
 * index 0 to 3. OnGetItemDataEx opens and reads the file again for every requested cell, then
 * returns only the value for the asked index. The static Register and UnRegister hooks run at COM
 * registration and pass the type to the library's registry helpers.
 */
using System;
using System.IO;
using LogicNP.EZShellExtensions;
using System.Runtime.InteropServices;


namespace EmailOpenViewProEMLextension
{
	[
		// The GUID should be unique for each extension.
		Guid("38AD33F7-7EE9-4E75-AE93-6F548787D5F5"),

		ComVisible(true)
  
	]
	public class ColumnExtension1 : ColumnExtension
	{
		public ColumnExtension1()
		{
		}
		protected override bool OnInitialize()
		{
			return true;
		}

		/// <summary>
		/// Indices 0 to 3 each set a title and description and return true; any other index returns
		/// false without setting anything.
		/// </summary>
		protected override bool OnGetColumnInfoEx(ColumnInfoEventArgs e)
		{
			// The four columns are From, To, Subject and Sent Date:
			if (e.Index == 0)
			{
				e.ColumnTitle = @"From";
				e.ColumnDescription = @"Displays the email sender";
				return true;
			}
			else if (e.Index == 1)
			{
				e.ColumnTitle = @"To";
				e.ColumnDescription = @"Displays the email recepiant";
				return true;
			}
			else if (e.Index == 2)
			{
				e.ColumnTitle = @"Subject";
				e.ColumnDescription = @"Displays the email subject";
				return true;
			}
			else if (e.Index == 3)
			{
				e.ColumnTitle = @"Sent Date";
				e.ColumnDescription = @"Displays the email Sent Date";
				return true;
			}
			else
			{
				return false;
			}
		}
		protected override string OnGetItemDataEx(ItemDataEventArgs e)
		{
			
			
			// The attribute check masks out the Directory flag, so a folder gets an empty cell
			// whatever other flags it carries.
			if ((e.Attributes & FileAttributes.Directory)== FileAttributes.Directory)
			{
				return string.Empty;
			}
			
			string fextension = Path.GetExtension(e.Path).ToLower();
			
			// The extension is lowercased first, so ".EML" also matches; any other file gets an
			// empty cell.
			if (fextension != ".eml" && fextension != ".rfc822" && fextension != ".rfc2822" && fextension != ".email")
			{
				return string.Empty;
			}

			string from="";
			string to="";
			string subject="";
			string date="";
			StreamReader sr = File.OpenText(e.Path);
			string tmp;
			// Reads until end of file or the first blank line, which ends the header block; a
			// header seen twice keeps its later line. Names match case-insensitively, but the
			// prefix removed from the value is the exact capitalised form with one space.
			while ((sr.Peek()>-1))
			{
				tmp = sr.ReadLine();
				if (tmp.ToLower().StartsWith("from:"))
				{
					from = tmp.Replace("From: ","").Trim();
				}
				if (tmp.ToLower().StartsWith("to:"))
				{
					to = tmp.Replace("To: ","").Trim();
				}
				if (tmp.ToLower().StartsWith("subject:"))
				{
					subject = tmp.Replace("Subject: ","").Trim();
				}
				if(tmp.ToLower().StartsWith("date:"))
				{
					date = tmp.Replace("Date: ","").Trim();
				}
				if(tmp.Trim().Length==0)
				{
					break;
				}
			
			}
			sr.Close();
			// Index 2, for example, returns the subject; an index outside 0 to 3 returns null.
			if(e.Index ==  0)
			{
				return from;
			}
			if(e.Index == 1)
			{
				return to;
			}
			if(e.Index == 2)
			{
				return subject;
			}
			if(e.Index == 3)
			{
				return date;
			}


			return null;
		}

    
		// This method gets called when this extension is registered.  It
		// calls the base class method and registers the extension in the registry.
		[ComRegisterFunction]
		public static void Register(System.Type t) 
		{
			ColumnExtension.RegisterExtension(typeof(ColumnExtension1) );
		}
		[ComUnregisterFunction]
		public static void UnRegister(System.Type t)
		{
			ColumnExtension.UnRegisterExtension(typeof(ColumnExtension1) );
		}
	}
}
