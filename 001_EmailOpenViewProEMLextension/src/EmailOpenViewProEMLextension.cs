using System;
using System.IO;
using System.Drawing;
using System.Reflection;
using System.Runtime.InteropServices;
using LogicNP.EZShellExtensions;
using System.Windows.Forms;
using System.Diagnostics;
using System.Threading;

namespace EmailOpenViewProEMLextension
{
	/// <summary>
	/// The handler is registered for every file and folder. OnGetMenuItems decides from the first
	/// selected item whether to add anything at all.
	/// </summary>
	[
	// The GUID and class name need to be unique for each shell extension.
	Guid("083DBCC8-7D4B-43F5-A15E-8B74C8E3859C"),

	// Files/folders accepted by the context menu handler.
	TargetExtension("Folder", false), 
	TargetExtension("*", false), 

	ComVisible(true)
	]
	public class EmailOpenViewProEMLextension : ContextMenuExtension
	{

		public EmailOpenViewProEMLextension()
		{
		}


		protected override bool OnInitialize()
		{
			

			return true;
		}
		/// <summary>
		/// The 64-bit Program Files path is used if it exists; otherwise the x86 path is returned
		/// without being checked. The trailing backslash is harmless to Path.Combine.
		/// </summary>
		private string GetInstallDir()
		{
			string path="";
			try
			{
				path=@"C:\Program Files\EmailOpenViewPro\";
				if(!Directory.Exists(path))
				{
					path=@"C:\Program Files (x86)\EmailOpenViewPro\";
				}
			}
			catch
			{
			}

			return path;
		}
		protected override void OnGetMenuItems(GetMenuitemsEventArgs e)
		{
			string fextension="";

			// Only the first selected item decides which menu items appear, even when the
			// selection mixes file types.
			fextension = Path.GetExtension(TargetFiles[0]).ToLower();

			bool show = false;
			bool folder = false;
			bool pst = false;

			if (fextension == ".eml" || fextension == ".email" || fextension == ".rfc822" || fextension == ".rfc2822" || fextension == ".pst" || fextension == ".msg" || fextension == ".mht")
			{
				show = true;
			}
			if (fextension == ".pst")
			{
				pst = true;
			}
			// The directory test runs only for unmatched extensions, so folders get the View item
			// but never the Options submenu.
			if (show == false)
			{
				try
				{
				
					if(Directory.Exists(TargetFiles[0]))
					{
						folder = true;
					}

				}
				catch
				{
				}
			}
			ShellMenuItem item;
			if (show == true || folder == true)
			{
				// Add a menu item by calling Menu.AddItem().  This may be called
				// multiple times if more than 1 item is to be added.
				item = e.Menu.AddItem("EmailOpenViewPro Seperator", "Seperate", "Email Open View Pro Seperator");
				item.Separator = true;

				item = e.Menu.AddItem("EmailOpenViewPro View", "View", "View This File");
				item.OwnerDraw = true;

			}

			// .pst files get View but no Options submenu, since the conversions below are offered
			// only for the other message types.
			if(show == true && pst==false)
			{
			
				item = e.Menu.AddItem("EmailOpenViewPro Options", "Options", "Email Open View Pro Options");
				item.HasSubMenu = true;
				item.OwnerDraw = true;

				ShellMenuItem submenu = item.SubMenu.AddItem("View Email", "ViewOptions", "View Options");

				submenu = item.SubMenu.AddItem("EmailOpenViewPro Seperator", "Seperate", "Email Open View Pro Seperator");
				submenu.Separator = true;


				submenu = item.SubMenu.AddItem("View PDF (text)", "ViewTextPDF", "View as PDF (text version)");

				submenu = item.SubMenu.AddItem("View PDF (html)", "ViewHtmlPDF", "View as PDF (html version)");
					
				submenu = item.SubMenu.AddItem("EmailOpenViewPro Seperator", "Seperate", "Email Open View Pro Seperator");
				submenu.Separator = true;

				submenu = item.SubMenu.AddItem("Convert to PDF (text)", "ConvertToTextPDF", "Convert To PDF (text version)");

				submenu = item.SubMenu.AddItem("Convert to PDF (html)", "ConvertToHtmlPDF", "Convert To PDF (html version)");
					
				submenu = item.SubMenu.AddItem("EmailOpenViewPro Seperator", "Seperate", "Email Open View Pro Seperator");
				submenu.Separator = true;

				submenu = item.SubMenu.AddItem("Convert to HTML", "ConvertToHtml", "Convert To Html");
					
				submenu = item.SubMenu.AddItem("EmailOpenViewPro Seperator", "Seperate", "Email Open View Pro Seperator");
				submenu.Separator = true;

				submenu = item.SubMenu.AddItem("Extract Attachments", "ExtractAttachments", "Extract Attachments from selected file.");
			}

			if(show == true || folder == true)
			{
				item = e.Menu.AddItem("EmailOpenViewPro Seperator", "Seperate", "Email Open View Pro Seperator");
				item.Separator = true;
			}
		}

		/// <summary>
		/// This returns once the viewer has started. Output is read to the end before WaitForExit on a
		/// worker thread so a full output pipe cannot stall the viewer. Callers ignore the returned text.
		/// </summary>
		private string RunProcess(string exe, string args)
		{
			// Create a processs object so that we can run the external
			// program that will do all the work:
			ProcessStartInfo psi = new ProcessStartInfo(exe, args);
			psi.CreateNoWindow = true;
			psi.UseShellExecute = false;
			psi.RedirectStandardOutput = true;
			Process proc = Process.Start(psi);

			ThreadPool.QueueUserWorkItem(delegate(object state)
			{
				// Read the standard output of the spawned process:
				proc.StandardOutput.ReadToEnd();

				// Wait for the spawned process to end:
				proc.WaitForExit();
				proc.Dispose();
			});

			return string.Empty;
		}

		protected override bool OnExecuteMenuItem(ExecuteItemEventArgs e)
		{

			string args;

			string exe = Path.Combine(GetInstallDir(),@"EmailOpenViewPro.exe");

			// View and ViewOptions open only the first selected file, while the convert and
			// extract verbs below pass every selected path.
			if (e.MenuItem.Verb == "View" || e.MenuItem.Verb == "ViewOptions")
			{	
				args = string.Format("\"{0}\"", this.TargetFiles[0]);
				this.RunProcess(exe, args);
				return true;


			}
			if (e.MenuItem.Verb== "ViewTextPDF")
			{	
				args = string.Format("\"{0}\" -autoconverttxttopdf -autoconvertopen", this.TargetFiles[0]);
				this.RunProcess(exe, args);
				return true;


			}
			if (e.MenuItem.Verb== "ViewHtmlPDF")
			{	
				args = string.Format("\"{0}\" -autoconverthtmltopdf -autoconvertopen", this.TargetFiles[0]);
				this.RunProcess(exe, args);
				return true;


			}
			if (e.MenuItem.Verb== "ConvertToTextPDF")
			{	
				args="";
				for ( int ii = 0; ii < this.TargetFiles.Length; ++ii)
				{
					// Each path is quoted so spaces survive. Two files give "a.eml" "b.eml"
					// -autoconverttxttopdf; the doubled space is harmless.
					args +=string.Format("\"{0}\" ",this.TargetFiles[ii]);
				}
				
				args = args + " -autoconverttxttopdf" ;
				this.RunProcess(exe, args);
				return true;


			}
			if (e.MenuItem.Verb== "ConvertToHtmlPDF")
			{	
				args="";
				for ( int ii = 0; ii < this.TargetFiles.Length; ++ii)
				{
					args +=string.Format("\"{0}\" ",this.TargetFiles[ii]);
				}
				
				args = args + " -autoconverthtmltopdf" ;
				this.RunProcess(exe, args);
				return true;


			}
			if (e.MenuItem.Verb== "ConvertToHtml")
			{	
				args="";
				for ( int ii = 0; ii < this.TargetFiles.Length; ++ii)
				{
					args +=string.Format("\"{0}\" ",this.TargetFiles[ii]);
				}
				
				args = args + " -autoconverttohtml" ;
				this.RunProcess(exe, args);
				return true;


			}
			if (e.MenuItem.Verb== "ExtractAttachments")
			{	
				args="";
				for ( int ii = 0; ii < this.TargetFiles.Length; ++ii)
				{
					args +=string.Format("\"{0}\" ",this.TargetFiles[ii]);
				}
				
				args = args + " -extractattachments" ;
				this.RunProcess(exe, args);
				return true;


			}
			
			// Returning false reports that the verb was not handled here.
			return false;
		}

		protected override void OnMeasureMenuItem(EZSMeasureItemEventArgs e)
		{
			// Measure the size of a menu item that has been marked
			// with "OwnerDraw" property set to true.  We will need to
			// do this for menu items that have an icon shown next to
			// their caption.

			// First set the height of the menu.  This is usually calculated
			// from the current Windows theme:
			e.ItemHeight = SystemInformation.MenuHeight;

			// We will set the width to the size of the icon (16 pixels)
			// plus some spacing (2 pixels on each side) plus the text
			// in the caption.
			e.ItemWidth = 16 + 2+ 2 + (int)e.Graphics.MeasureString(
				e.MenuItem.Caption, SystemInformation.MenuFont).Width;
		}

    
		public void DrawIconForMenuItem(EZSDrawItemEventArgs e, string filename)
		{
			e.DrawBackground();

			int top;
			top = e.Bounds.Top;

			// Create icon on the fly because we use the filename to differentiate between menu items:
			System.IO.Stream str = Assembly.GetExecutingAssembly().GetManifestResourceStream(filename);
			Bitmap b = new Bitmap(str);
			// Black pixels in the bitmap become transparent so the menu background shows through.
			b.MakeTransparent(Color.Black);
			e.Graphics.DrawImage(b, 1, top+2,16,16);
			str.Close();
			b.Dispose();
			
			// Draw the support text:
			e.Graphics.DrawString(e.MenuItem.Caption,
				SystemInformation.MenuFont, new SolidBrush(e.ForeColor),
				17, top + 2);

			e.DrawFocusRectangle();
		}

		protected override void OnDrawMenuItem(EZSDrawItemEventArgs e)
		{
			// Draw the menu item for a menu item that has the "OwnerDraw"
			// flag set to true.  Since we will have two owner drawn menu items
			// we need to decide what to draw in each case:
			if (e.MenuItem.Caption == "EmailOpenViewPro View")
			{
				// this is the item we just added in OnGetMenuItems so draw its icon:
				this.DrawIconForMenuItem(e, @"EmailOpenViewProEMLextension.Searchmessage.bmp");
			} 
			else
			{
				// this is the "Options" item so draw its icon:
				this.DrawIconForMenuItem(e, @"EmailOpenViewProEMLextension.Messages.bmp");
			}
		}



		// This method gets called when this extension is registered.  It
		// calls the base class method and registers the extension in the registry.
		[ComRegisterFunction]
		public static void Register(System.Type t) 
		{
			ContextMenuExtension.RegisterExtension(
				typeof(EmailOpenViewProEMLextension) );
		}
		[ComUnregisterFunction]
		public static void UnRegister(System.Type t) 
		{
			ContextMenuExtension.UnRegisterExtension(
				typeof(EmailOpenViewProEMLextension) );
		}
	}
}
