/*
 * Gives letterhead forms their storage file in the form folder, either by copying a job's first
 * page metafile or by picking an unused numbered file name.
 */
using System;
using System.IO;
using RalreVex.Environment;

namespace RalreVex.Letterhead
{
	internal class FormHelper
	{
		public FormHelper()
		{
		}
		
		public static void CopyJobFileToFormFolder(FormModel formModel, JobInfo jobInfo)
		{
			string targetFileName = formModel.FullFileName;
            // Only the page 0 metafile of the job is copied. An existing file with the target name
            // is overwritten.
            File.Copy(jobInfo.GetEmfNameByPage(0, false, System.IntPtr.Zero), targetFileName, true);
		}

        public static string GetNewFormFilename()
		{
			int counter = 0; 
			
			// Finds the lowest free number, so gaps are reused. With 0.emf and 2.emf present, the
			// result is 1.emf.
			while (File.Exists(RalreVex.Environment.Configuration.Constants.FormFolder + counter + ".emf"))
			{
				counter++;
			}
			
			return RalreVex.Environment.Configuration.Constants.FormFolder + counter + ".emf";
		}
	}
}
