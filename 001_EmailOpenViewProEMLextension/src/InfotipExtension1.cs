/*
 * Builds the hover tooltip for .eml, .email, .rfc822 and .rfc2822 files from their From, To,
 * Subject and Date header lines. OnGetInfoTip scans TargetFile up to the first blank line. It
 * appends each header line it found whole, prefix included, beneath a fixed title.
 */
using System;
using System.IO;
using System.Runtime.InteropServices;
using LogicNP.EZShellExtensions;

namespace EmailOpenViewProEMLextension
{
	[Guid("92F41453-19D9-4D22-9432-994E4569CAB3")]
	[ComVisible(true)]
	[TargetExtension(".eml", true)]
	[TargetExtension(".email", true)]
	[TargetExtension(".rfc822", true)]
	[TargetExtension(".rfc2822", true)]
	public class InfotipExtension1 : InfoTipExtension
	{
		public InfotipExtension1()
		{
		}
		protected override string OnGetInfoTip()
		{
			string tip;
			string from="";
			string to="";
			string subject="";
			string date="";
			StreamReader sr = File.OpenText(TargetFile);
			string line;
			// Same scan as the column handler: case-insensitive prefix match, later duplicates
			// overwrite, stop at the blank line ending the headers.
			while ((sr.Peek()>-1))
			{
				line = sr.ReadLine();
				if (line.ToLower().StartsWith("from:"))
				{
					from = line;
				}
				if (line.ToLower().StartsWith("to:"))
				{
					to = line;
				}
				if (line.ToLower().StartsWith("subject:"))
				{
					subject = line;
				}
				if(line.ToLower().StartsWith("date:"))
				{
					date = line;
				}
				if(line.Trim().Length==0)
				{
					break;
				}
			
			}
			sr.Close();
			// Absent or blank headers are skipped. A file with only a Subject yields the title, an
			// empty line, then the Subject line.
			tip = "=== Email Open View Pro Preview ===\n";
			if(from.Trim().Length>0)
			tip = tip +"\n"+from ;
			if (to.Trim().Length>0)
			tip = tip +"\n"+to ;
			if (subject.Trim().Length>0)
			tip = tip +"\n" + subject;
			if (date.Trim().Length>0)
			tip = tip+"\n" + date;

			return tip;
		}

		 
      
		[ComRegisterFunction]
		public static void Register(System.Type t) 
		{
			InfoTipExtension.RegisterExtension(typeof(InfotipExtension1) );
		}
		[ComUnregisterFunction]
		public static void UnRegister(System.Type t) 
		{
			InfoTipExtension.UnRegisterExtension(typeof(InfotipExtension1) );
		}
	}
}
